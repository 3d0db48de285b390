/*
 * Results come back as submission sets with the inherited status fields.
 */
using System.Collections.Generic;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class GetFolderAndContentsQueryResponseBo : BaseQueryResponseBo
    {
        public List<SubmissionSetBo> SubmissionSetBos { get; set; }
    }
}
