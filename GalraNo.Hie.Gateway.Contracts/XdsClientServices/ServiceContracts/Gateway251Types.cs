using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.XdsClientServices.ServiceContracts
{

}

namespace GalraNo.Hie.Gateway.Contracts.XdsClientServices.ServiceContracts
{
    using System;
    using System.Collections.Generic;
    using System.ServiceModel;
    using System.ServiceModel.Channels;
    using GalraNo.Hie.Gateway.Contracts;

    [ServiceContract]
    public interface IXdsService
    {
        [OperationContract]
        DataContracts.FindAvailableDocumentsResponse FindAvailableDocuments(DataContracts.FindAvailableDocumentsRequest requestDto);

        [OperationContract]
        DataContracts.RetrieveDocumentMetadataResponse RetrieveDocumentMetadata(DataContracts.RetrieveDocumentMetadataRequest request);

        [OperationContract]
        DataContracts.RetrieveDocumentsResponse RetrieveDocument(DataContracts.RetrieveDocumentRequest requestDto);

        [OperationContract]
        DataContracts.GetMetadataResponse GetMetadata(DataContracts.GetMetadataRequest requestDto);

        [OperationContract]
        MessageResponse<ServiceStatus> PublishDocument(DataContracts.PublishDocumentRequest requestDto);

        [OperationContract]
        MessageResponse<ServiceStatus> PublishMultipleDocuments(DataContracts.PublishMultipleDocumentsRequest requestDto);

        [OperationContract]
        MessageResponse<ServiceStatus> PublishSnapShot(DataContracts.PublishSnapShotRequest requestDto);

        [OperationContract]
        DataContracts.CreateXdmResponse CreateXdm(DataContracts.CreateXdmRequest request);

        [OperationContract]
        DataContracts.OpenXdmResponse OpenXdm(DataContracts.OpenXdmRequest request);

        [OperationContract]
        DataContracts.RetrieveDocumentMetadataResponse RetrieveDocumentAndAssociationMetadata(DataContracts.RetrieveDocumentAndAssociationMetadataRequest request);

        [OperationContract]
        MessageResponse<ServiceStatus> RegisterStoreDocument(DataContracts.RegisterStoreDocumentRequest request);

        [OperationContract]
        MessageResponse<ServiceStatus> UpdateStoreDocument(DataContracts.UpdateStoreDocumentRequest request);

        [OperationContract]
        DataContracts.RetrieveRelatedDocumentMetadataResponse RetrieveRelatedDocumentMetadata(DataContracts.RetrieveRelatedDocumentMetadataRequest requestDto);
    }
}
