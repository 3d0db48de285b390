using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.MdnServices
{

}

namespace GalraNo.Hie.Gateway.Contracts.MdnServices
{
    using System;
    using System.Collections.Generic;
    using System.ServiceModel;
    using System.ServiceModel.Channels;
    using GalraNo.Hie.Gateway.Contracts;
    using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;

    [ServiceContract]
    public interface ISequenceAcknowledgementService
    {
        [OperationContract]
        void SequenceAcknowledgement(Message request);

        [OperationContract]
        GetDeliveryHieStatusResponse QueryForAckStatus(SequenceRequest request);

        [OperationContract]
        void TerminatreSequence(SequenceRequest request);
    }
}
