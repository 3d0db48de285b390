/*
 * Names one submission set by unique id or UUID in a home community and narrows its document
 * entries by format, confidentiality and entry type lists.
 */
using System.Collections.Generic;
using GalraNo.Hie.Xds.Core.Constants;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class GetSubmissionSetAndContentsQueryRequestBo : BaseQueryRequestBo
    {
        public string UniqueId { get; set; }
        public string Uuid { get; set; }
        public List<string> DocumentEntryFormatCode { get; set; }
        public List<string> DocumentEntryConfidentialityCode { get; set; }
        public string HomeCommunityId { get; set; }
        public List<string> DocumentEntryTypes { get; set; }
    }
}
