/*
 * Result of an XDM extraction: the submission set and its style sheet data and URI.
 */
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects
{
    public class XdmExtractResponseBo
    {
        public SubmissionSetBo SubmissionSetBo { get; set; }
        public byte[] StyleSheetData { get; set; }
        public string StyleSheetUri { get; set; }
    }
}
