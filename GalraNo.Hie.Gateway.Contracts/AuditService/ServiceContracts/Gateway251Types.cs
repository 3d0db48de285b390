using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.AuditService.ServiceContracts
{

}

namespace GalraNo.Hie.Gateway.Contracts.AuditService.ServiceContracts
{
    using System;
    using System.Collections.Generic;
    using System.ServiceModel;
    using System.ServiceModel.Channels;
    using GalraNo.Hie.Gateway.Contracts;
    using GalraNo.Hie.Gateway.Contracts.AuditService.DataContracts;

    [ServiceContract]
    public interface IAtnaAuditClientService
    {
        [OperationContract]
        AtnaMessageResponse AuditQueryForDocuments(AuditQueryForDocumentsRequest requestDto);

        [OperationContract]
        AtnaMessageResponse AuditQueryForDocumentsAssociation(AuditQueryForDocumentsRequest requestDto);

        [OperationContract]
        AtnaMessageResponse AuditRetrieveDocumentSet(AuditRetrieveDocumentSetRequest requestDto);

        [OperationContract]
        AtnaMessageResponse AuditPublishDocument(AuditPublishDocumentRequest requestDto);

        [OperationContract]
        AtnaMessageResponse AuditRepositoryPublishDocument(AuditRepositoryPublishDocumentRequest requestDto);

        [OperationContract]
        AtnaMessageResponse AuditApplicationStart(AuditApplicationRequest requestDto);

        [OperationContract]
        AtnaMessageResponse AuditApplicationStop(AuditApplicationRequest requestDto);

        [OperationContract]
        AtnaMessageResponse AuditUserLogin(AuditApplicationRequest requestDto);

        [OperationContract]
        AtnaMessageResponse AuditUserLogout(AuditApplicationRequest requestDto);

        [OperationContract]
        AtnaMessageResponse AuditPatientDemographicsQuery(AuditPatientDemographicsQueryRequest requestDto);

        [OperationContract]
        AtnaMessageResponse AuditCreatePatient(AuditCreatePatientRequest requestDto);

        [OperationContract]
        AtnaMessageResponse AuditUpdatePatient(AuditUpdatePatientRequest requestDto, bool merge = false);

        [OperationContract]
        AtnaMessageResponse AuditPixQuery(AuditPixQueryRequest requestDto);

        [OperationContract]
        AtnaMessageResponse AuditRegisterOnDemandDocument(AuditRegisterOnDemandDocumentRequest requestDto);

        [OperationContract]
        AtnaMessageResponse AuditUpdateDocumentSet(AuditUpdateDocumentSetRequest requestDto);

        [OperationContract]
        AtnaMessageResponse AuditMediaCreator(AuditMediaCreatorRequest requestDto);

        [OperationContract]
        AtnaMessageResponse AuditMediaImporter(AuditMediaImporterRequest requestDto);

        [OperationContract]
        AtnaMessageResponse AuditPatientDemographicsQuerySupplier(AuditPatientDemographicsQueryRequest requestDto);
    }
}
