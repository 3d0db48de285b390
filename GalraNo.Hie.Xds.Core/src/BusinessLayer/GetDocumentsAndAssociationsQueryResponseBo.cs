/*
 * Response holding results as submission sets plus inherited status and exception fields.
 */
using System.Collections.Generic;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class GetDocumentsAndAssociationsQueryResponseBo : BaseQueryResponseBo
    {
        public List<SubmissionSetBo> SubmissionSetBos { get; set; }
    }
}
