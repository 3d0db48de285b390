namespace GalraNo.GaldaRel.Communications
{
    // What the message screens set on an attachment besides: what is attached (a file, a document, a form...),
    // where it comes from and the EHR provider and location it is attached for.
    public partial class GaldaRelCommAttachment
    {
        public string AttachmentPath { get; set; }
        public bool SendAnnotations { get; set; }
        /// <summary>The object (message or enrollment) the attachment belongs to.</summary>
        public NGWebObject Parent { get; set; }
    }
}
