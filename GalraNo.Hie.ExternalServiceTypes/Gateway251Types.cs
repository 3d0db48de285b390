using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.ExternalServiceTypes
{
    /// <summary>The ITI-43 request: the documents asked for, each by repository, document and community.</summary>
    [System.ServiceModel.MessageContract(IsWrapped = false)]
    public class DocumentRepository_RetrieveDocumentSetRequest
    {
        [System.ServiceModel.MessageBodyMember(Namespace = GalraNo.Hie.ExternalServiceTypes.EbXml.EbXmlNamespaces.XdsB, Order = 0)]
        [System.Xml.Serialization.XmlArrayItem("DocumentRequest", Namespace = GalraNo.Hie.ExternalServiceTypes.EbXml.EbXmlNamespaces.XdsB, IsNullable = false)]
        public RetrieveDocumentSetRequestTypeDocumentRequest[] RetrieveDocumentSetRequest;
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

    [System.Xml.Serialization.XmlType(Namespace = GalraNo.Hie.ExternalServiceTypes.EbXml.EbXmlNamespaces.XdsB)]
    /// <summary>
    /// The PIX manager (HL7 v3): patient identity feed add/revise/merge (PRPA_IN201301/302/304UV02,
    /// acknowledged by MCCI_IN000002UV01) and the PIX query (PRPA_IN201309UV02 / PRPA_IN201310UV02).
    /// </summary>
    [System.ServiceModel.ServiceContract(Namespace = "urn:hl7-org:v3")]
    public interface IPixManagerService
    {
        [System.ServiceModel.OperationContract(Action = "urn:hl7-org:v3:PRPA_IN201301UV02", ReplyAction = "urn:hl7-org:v3:MCCI_IN000002UV01")]
        [System.ServiceModel.XmlSerializerFormat]
        McciIn000002Uv01Response PrpaIn201301Uv02(PrpaIn201301Uv02Request prpaIn201301Uv02Request);

        [System.ServiceModel.OperationContract(Action = "urn:hl7-org:v3:PRPA_IN201302UV02", ReplyAction = "urn:hl7-org:v3:MCCI_IN000002UV01")]
        [System.ServiceModel.XmlSerializerFormat]
        McciIn000002Uv01Response PrpaIn201302Uv02(PrpaIn201302Uv02Request prpaIn201302Uv02Request);

        [System.ServiceModel.OperationContract(Action = "urn:hl7-org:v3:PRPA_IN201304UV02", ReplyAction = "urn:hl7-org:v3:MCCI_IN000002UV01")]
        [System.ServiceModel.XmlSerializerFormat]
        McciIn000002Uv01Response PrpaIn201304Uv02(PrpaIn201304Uv02Request prpaIn201304Uv02Request);

        [System.ServiceModel.OperationContract(Action = "urn:hl7-org:v3:PRPA_IN201309UV02", ReplyAction = "urn:hl7-org:v3:PRPA_IN201310UV02")]
        [System.ServiceModel.XmlSerializerFormat]
        PrpaIn201310Uv02Response PrpaIn201309Uv02(PrpaIn201309Uv02Request prpaIn201309Uv02Request);
    }

    public class RetrieveDocumentSetRequestTypeDocumentRequest
    {
        public string HomeCommunityId { get; set; }
        public string RepositoryUniqueId { get; set; }
        public string DocumentUniqueId { get; set; }
    }

}
