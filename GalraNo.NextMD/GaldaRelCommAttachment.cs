using System;
using System.Data;
using GalraNo.Data;
using GalraNo.GaldaRel.Core;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Communications
{
    /// <summary>A file attached to a portal mail (table nx_comm_attachment).</summary>
    [Serializable]
    public partial class GaldaRelCommAttachment : NGWebRowObject
    {
        public GaldaRelCommAttachment()
        { }

        public GaldaRelCommAttachment(IDataReader reader)
            : base(reader)
        { }

        public string CommunicationId { get; set; }

        public string FileName { get; set; }

        public DateTime? SentWhen { get; set; }

        public GaldaRelCommAttachmentType AttachmentType { get; set; }

        public string AttachmentId { get; set; }

        public string AttachmentName { get; set; }

        /// <summary>The provider and location of a questionnaire attachment.</summary>
        public string ProviderId { get; set; }

        public string LocationId { get; set; }

        /// <summary>Marks the attachment sent with its mail.</summary>
        public void Send(ClientDatabaseConnection cdb, GaldaRelCommunication communication)
        {
            SentWhen = communication.SentWhen;
            cdb.ExecuteNonQuery("UPDATE nx_comm_attachment SET sent_when = @sent_when WHERE row_id = @row_id",
                new SmartParam("@sent_when", (object)SentWhen ?? DBNull.Value), new SmartParam("@row_id", Id));
        }
    }
}
