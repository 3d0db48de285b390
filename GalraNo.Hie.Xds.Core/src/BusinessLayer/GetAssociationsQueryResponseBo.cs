/*
 * Results come back as submission sets, not as a separate association list.
 */
using System.Collections.Generic;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class GetAssociationsQueryResponseBo : BaseQueryResponseBo
    {
        public List<SubmissionSetBo> SubmissionSetBos { get; set; }
    }
}
