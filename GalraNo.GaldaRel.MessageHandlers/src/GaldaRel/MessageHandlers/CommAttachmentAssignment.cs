using System.Data.SqlClient;
using System.IO.Compression;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.ComInterop;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.CoreObjs;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.MessageHandlers
{
    /// <summary>
    /// COMMASGN handler. All of its behavior comes from MessageProcessorBase with the
    /// GaldaRelCommAssignment type, and the constructor only passes the handler's name.
    /// </summary>
    [MessageProcessorClassAttribute("COMMASGN", "A008110D-5C45-4753-A286-0C88DAD7526A", "Communication Attachment Assignment",
        "Perfroms the assingment of the attachment to the patient", true)]
    [MessageProcessorClassCategoryAttribute(MessageProcessorProductCategory.GaldaRelPlus)]
    public sealed class CommAttachmentAssignment : MessageProcessorBase<GaldaRelCommAssignment>
    {
        public CommAttachmentAssignment(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
             : base(ref cfg, ref msg, isPartOfBulkMessage, "Comm Attachment Assigmnet")
        {
        }
    }
}
