/*
 * Response listing matching submission sets with the inherited status and exception fields.
 */
using System.Collections.Generic;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class FindSubmissionSetsQueryResponseBo : BaseQueryResponseBo
    {
        public List<SubmissionSetBo> SubmissionSetBos { get; set; }
    }
}
