/*
 * Result and request holders for document publishing; they carry data and have no logic of their
 * own.
 */
using System.Collections.Generic;
using GalraNo.Hie.Xds.Core.BusinessLayer;
using ResponseBo = GalraNo.Hie.Core.BusinessObjects.ResponseBo;

namespace GalraNo.Hie.Gateway.XdsClientServices.BusinessLogic
{
  public class PublishDocumentResponseBo
  {
    public ProvideAndRegisterResponseBo ProvideAndRegisterResponse { get; set; }
    public List<ResponseBo> StoreDocumentLocallyResponse { get; set; }
    public ResponseBo SetDeliveryStatusResponse { get; set; }    
  }

  public class RetreiveDocumentMetadataRequestBo
  {
    /// <summary>
    /// A public field rather than a property, so it stays null until assigned.
    /// </summary>
    public List<DocumentMetadataInfoBo> DocumentMetadataInfoBos;
  }
}
