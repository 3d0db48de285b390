using System;

namespace GalraNo.Audit.Client
{
    /// <summary>Provider approval queue sign-offs (their signatures are the PAQ engine's audit delegates).</summary>
    public class PaqEvents : AuditEvents
    {
        internal PaqEvents(AuditContext context)
            : base(context, "Paq")
        {
        }

        public void DocumentAccepted(Guid personId, string personName, Guid historyId, Guid providerId, string providerName)
        {
            Write("DocumentAccepted", personId, personName, null, "History Id", historyId, "Provider Id", providerId, "Provider Name", providerName);
        }

        public void DocumentReassigned(Guid personId, string personName, Guid historyId, Guid providerId, string providerName)
        {
            Write("DocumentReassigned", personId, personName, null, "History Id", historyId, "Provider Id", providerId, "Provider Name", providerName);
        }

        public void DocumentRejected(Guid personId, string personName, Guid historyId, Guid providerId, string providerName)
        {
            Write("DocumentRejected", personId, personName, null, "History Id", historyId, "Provider Id", providerId, "Provider Name", providerName);
        }

        public void HIEDocumentAccepted(Guid personId, string personName, Guid historyId, Guid providerId, string providerName)
        {
            Write("HIEDocumentAccepted", personId, personName, null, "History Id", historyId, "Provider Id", providerId, "Provider Name", providerName);
        }

        public void HIEDocumentReassigned(Guid personId, string personName, Guid historyId, Guid providerId, string providerName)
        {
            Write("HIEDocumentReassigned", personId, personName, null, "History Id", historyId, "Provider Id", providerId, "Provider Name", providerName);
        }

        public void HIEDocumentRejected(Guid personId, string personName, Guid historyId, Guid providerId, string providerName)
        {
            Write("HIEDocumentRejected", personId, personName, null, "History Id", historyId, "Provider Id", providerId, "Provider Name", providerName);
        }

        public void ICSImageAccepted(Guid personId, string personName, Guid historyId, Guid providerId, string providerName, Guid imageId)
        {
            Write("ICSImageAccepted", personId, personName, null, "History Id", historyId, "Provider Id", providerId, "Provider Name", providerName, "Image Id", imageId);
        }

        public void ICSImageAdded(Guid personId, string personName, Guid historyId, Guid providerId, string providerName, Guid imageId)
        {
            Write("ICSImageAdded", personId, personName, null, "History Id", historyId, "Provider Id", providerId, "Provider Name", providerName, "Image Id", imageId);
        }

        public void ICSImageReassigned(Guid personId, string personName, Guid historyId, Guid providerId, string providerName, Guid imageId)
        {
            Write("ICSImageReassigned", personId, personName, null, "History Id", historyId, "Provider Id", providerId, "Provider Name", providerName, "Image Id", imageId);
        }

        public void ICSImageRejected(Guid personId, string personName, Guid historyId, Guid providerId, string providerName, Guid imageId)
        {
            Write("ICSImageRejected", personId, personName, null, "History Id", historyId, "Provider Id", providerId, "Provider Name", providerName, "Image Id", imageId);
        }

        public void ImageAccepted(Guid personId, string personName, Guid historyId, Guid providerId, string providerName)
        {
            Write("ImageAccepted", personId, personName, null, "History Id", historyId, "Provider Id", providerId, "Provider Name", providerName);
        }

        public void ImageReassigned(Guid personId, string personName, Guid historyId, Guid providerId, string providerName)
        {
            Write("ImageReassigned", personId, personName, null, "History Id", historyId, "Provider Id", providerId, "Provider Name", providerName);
        }

        public void ImageRejected(Guid personId, string personName, Guid historyId, Guid providerId, string providerName)
        {
            Write("ImageRejected", personId, personName, null, "History Id", historyId, "Provider Id", providerId, "Provider Name", providerName);
        }

        public void NoteAccepted(Guid personId, string personName, Guid historyId, Guid providerId, string providerName)
        {
            Write("NoteAccepted", personId, personName, null, "History Id", historyId, "Provider Id", providerId, "Provider Name", providerName);
        }

        public void NoteReassigned(Guid personId, string personName, Guid historyId, Guid providerId, string providerName)
        {
            Write("NoteReassigned", personId, personName, null, "History Id", historyId, "Provider Id", providerId, "Provider Name", providerName);
        }

        public void NoteRejected(Guid personId, string personName, Guid historyId, Guid providerId, string providerName)
        {
            Write("NoteRejected", personId, personName, null, "History Id", historyId, "Provider Id", providerId, "Provider Name", providerName);
        }

        public void OrderAccepted(Guid personId, string personName, Guid historyId, Guid providerId, string providerName)
        {
            Write("OrderAccepted", personId, personName, null, "History Id", historyId, "Provider Id", providerId, "Provider Name", providerName);
        }

        public void OrderReassigned(Guid personId, string personName, Guid historyId, Guid providerId, string providerName)
        {
            Write("OrderReassigned", personId, personName, null, "History Id", historyId, "Provider Id", providerId, "Provider Name", providerName);
        }

        public void ReportAccepted(Guid personId, string personName, Guid historyId, Guid providerId, string providerName)
        {
            Write("ReportAccepted", personId, personName, null, "History Id", historyId, "Provider Id", providerId, "Provider Name", providerName);
        }

        public void ReportReassigned(Guid personId, string personName, Guid historyId, Guid providerId, string providerName)
        {
            Write("ReportReassigned", personId, personName, null, "History Id", historyId, "Provider Id", providerId, "Provider Name", providerName);
        }

        public void ReportRejected(Guid personId, string personName, Guid historyId, Guid providerId, string providerName)
        {
            Write("ReportRejected", personId, personName, null, "History Id", historyId, "Provider Id", providerId, "Provider Name", providerName);
        }
    }
}
