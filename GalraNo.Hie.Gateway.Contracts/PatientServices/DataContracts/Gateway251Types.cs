using GalraNo.Hie.Gateway.Contracts;
using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.PatientServices.DataContracts
{
    public class PatientFeedAck
    {
        public string SendingSystemOid { get; set; }
        public string ReceivingSystemOid { get; set; }
        public string ProcessingModeCode { get; set; }
        public string ProcessingCode { get; set; }
        public string IdExtension { get; set; }
        public string IdRoot { get; set; }
        public string InteractionId { get; set; }
        public string CreationTime { get; set; }
        public string AckDetailText { get; set; }
        public string AckDetailCode { get; set; }
        public string AckTargetMessageExtension { get; set; }
        public string AckTypeCode { get; set; }
        public string AcceptAckCode { get; set; }
    }

    public class PatientResponse : MessageResponse<ServiceStatus, PatientFeedAck>
    {
        public PatientResponse()
        {
        }

        public PatientResponse(ServiceStatus status)
            : base(status, default(PatientFeedAck))
        {
        }

        public PatientResponse(ServiceStatus status, string message)
            : base(status, message)
        {
        }

        public PatientResponse(ServiceStatus status, PatientFeedAck value)
            : base(status, value)
        {
        }

        public PatientResponse(ServiceStatus status, PatientFeedAck value, string message)
            : base(status, value, message)
        {
        }
    }

}
