using System;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Messages
{
    /// <summary>
    /// A batch of export messages that a processor gathered in one cycle: saved together, each message
    /// taking its own row of the queue so that the export queue sends it on its own.
    /// </summary>
    public class GaldaRelBulkExportMessage
    {
        public GaldaRelBulkExportMessage(GaldaRelExportMessageCollection messages)
        {
            Messages = new GaldaRelExportMessageCollection();
            if (messages != null)
                Messages.AddRange(messages);
            LastErrorMessage = string.Empty;
            Id = Guid.NewGuid().ToString().ToUpper();
        }

        /// <summary>The batch's own id, for the processors' reports.</summary>
        public string Id { get; private set; }

        public GaldaRelExportMessageCollection Messages { get; private set; }

        public string LastErrorMessage { get; private set; }

        /// <summary>Where set, the patient GUID every message of the batch is routed by (the mail handler puts the practice there).</summary>
        public string NXPatientGUID { get; set; }

        /// <summary>Saves every message of the batch; false (and the first fault) where one could not be saved.</summary>
        public bool Save(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            bool result = true;
            LastErrorMessage = string.Empty;
            foreach (GaldaRelExportMessage message in Messages)
            {
                if (NXPatientGUID != null)
                    message.NXPatientGUID = NXPatientGUID;
                if (!message.Save(cdb, currentUser))
                {
                    if (result)
                        LastErrorMessage = message.LastErrorMessage;
                    result = false;
                }
            }
            return result;
        }
    }
}
