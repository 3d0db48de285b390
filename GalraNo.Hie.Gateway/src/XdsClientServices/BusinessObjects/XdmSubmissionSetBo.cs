using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects
{
    /// <summary>
    /// Submission set with practice contact details and serialized parts for building an XDM
    /// package. Unlike XdmExtractResponseBo, the stylesheet here is held as a string rather than
    /// bytes.
    /// </summary>
    public class XdmSubmissionSetBo
    {
        public SubmissionSetBo SubmissionSetBo { get; set; }
        /// <summary>
        /// Practice Name
        /// </summary>
        public string PracticeName { get; set; }
        /// <summary>
        /// Practice phone
        /// </summary>
        public string PracticePhone { get; set; }
        /// <summary>
        /// This is the actual XDS document name
        /// </summary>
        public string SerializedMetadata { get; set; }
        /// <summary>
        /// To showcase that the content is related to more than one encounter
        /// </summary>
        public string[] SerializedServiceObjectId { get; set; }
        /// <summary>
        /// XSL to display the StylSheet
        /// </summary>
        public string StyleSheetData { get; set; }
        /// <summary>
        /// Not used for XDM
        /// </summary>
        public string StyleSheetUri { get; set; }
        /// <summary>
        /// This is the path under which any media related to this content would be stored
        /// </summary>
        public string MediaRootPath { get; set; }
    }
}
