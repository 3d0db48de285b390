/*
 * Request object for finding documents related to the listed document metadata, filtered by
 * association types and document entry types and carrying the caller's user context.
 */
using System.Collections.Generic;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects
{
  public class RetrieveRelatedDocumentMetadataRequestBo
  {
    public UserContextBo UserContext { get; set; }
    public List<string> AssociationTypes { get; set; }
    public List<DocumentMetadataInfoBo> DocumentMetadatas { get; set; }
    public List<string> DocumentEntryTypes { get; set; }
  }
}
