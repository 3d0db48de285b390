/*
 * Returns its results as submission sets, with the inherited status fields.
 */
using System.Collections.Generic;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class GetAllQueryResponseBo : BaseQueryResponseBo
    {
        public List<SubmissionSetBo> SubmissionSetBos { get; set; }
    }
}
