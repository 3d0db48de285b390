/*
 * Names the user, the patient and the documents for a document retrieval request; both
 * constructors leave Documents as a non-null list.
 */
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Gateway.BusinessObjects;

namespace GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects
{
    public class RetrieveDocumentRequestBo
    {
        public RetrieveDocumentRequestBo()
        {
            Documents = new List<DocumentInfoBo>();
        }

        /// <summary>
        /// Called with no arguments, this also gives an empty list, because params passes an empty
        /// array.
        /// </summary>
        public RetrieveDocumentRequestBo(params DocumentInfoBo[] documents)
        {
            Documents = documents.ToList();
        }

        public UserContextBo UserContext { get; set; }
        public DomainPatientIdBo DomainPatientId { get; set; }
        public List<DocumentInfoBo> Documents { get; set; }
    }
}
