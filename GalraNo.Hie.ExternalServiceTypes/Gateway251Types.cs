using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.ExternalServiceTypes
{
    public class DocumentRepository_RetrieveDocumentSetRequest
    {
    }

    public enum DocumentType
    {
    }

    /// <summary>The PDQ supplier (patient demographics query, HL7 v3 PRPA_IN201305UV02 / PRPA_IN201306UV02).</summary>
    [System.ServiceModel.ServiceContract(Namespace = "urn:hl7-org:v3")]
    public interface IPdqSupplierService
    {
        [System.ServiceModel.OperationContract(Action = "urn:hl7-org:v3:PRPA_IN201305UV02", ReplyAction = "urn:hl7-org:v3:PRPA_IN201306UV02")]
        [System.ServiceModel.XmlSerializerFormat]
        PrpaIn201306Uv02Response PrpaIn201305Uv02(PrpaIn201305Uv02Request prpaIn201305Uv02Request);
    }

    public class RetrieveDocumentSetRequestTypeDocumentRequest
    {
    }

}
