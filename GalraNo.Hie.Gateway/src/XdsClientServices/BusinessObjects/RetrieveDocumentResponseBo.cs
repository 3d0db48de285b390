/*
 * Groups per-document retrieve results; Documents is null until assigned.
 */
using System.Collections.Generic;

namespace GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects
{
    public class RetrieveDocumentResponseBo
    {
        public List<RetrieveDocumentBo> Documents { get; set; }
    }
}
