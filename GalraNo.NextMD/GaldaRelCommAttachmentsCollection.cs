using System;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Communications
{
    /// <summary>The files attached to a mail.</summary>
    [Serializable]
    public class GaldaRelCommAttachmentsCollection : NGWebArrayList<GaldaRelCommAttachment>
    {
        public GaldaRelCommAttachmentsCollection()
        { }

        public GaldaRelCommAttachmentsCollection(ClientDatabaseConnection cdb, GaldaRelCommunication communication)
            : base(cdb, "SELECT * FROM nx_comm_attachment WHERE communication_id = @communication_id", new SmartParam("@communication_id", communication.Id))
        { }
    }
}
