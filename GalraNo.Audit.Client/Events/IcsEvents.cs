using System;
using GalraNo.Contract.Audit.Common;

namespace GalraNo.Audit.Client
{
    /// <summary>Document imaging (ICS) events: pages scanned, filed, viewed, moved, signed or sent to the portal.</summary>
    public class IcsEvents : AuditEvents
    {
        internal IcsEvents(AuditContext context)
            : base(context, "Ics")
        {
        }

        public void CreatedToDo(Guid personId, Guid encounterId, Guid accountId, string personName)
        {
            Write("CreatedToDo", personId, personName, null, "Encounter Id", encounterId, "Account Id", accountId);
        }

        public void DocSentToPortalAllPagesViewed(Guid personId, Guid documentId, Guid pageId, string personName)
        {
            Write("DocSentToPortalAllPagesViewed", personId, personName, null, "Document Id", documentId, "Page Id", pageId);
        }

        public void DocumentDeleted(Guid personId, Guid encounterId, Guid accountId, string personName, string documentNumber)
        {
            Write("DocumentDeleted", personId, personName, null, "Encounter Id", encounterId, "Account Id", accountId, "Document Number", documentNumber);
        }

        public void DocumentExported(Guid personId, Guid encounterId, Guid accountId, string personName, string documentNumber)
        {
            Write("DocumentExported", personId, personName, null, "Encounter Id", encounterId, "Account Id", accountId, "Document Number", documentNumber);
        }

        public void DocumentSigned(Guid personId, Guid encounterId, Guid accountId, string personName, string documentNumber, string pageNumber)
        {
            Write("DocumentSigned", personId, personName, null, "Encounter Id", encounterId, "Account Id", accountId, "Document Number", documentNumber, "Page Number", pageNumber);
        }

        public void DocumentSignedWithoutFullReview(Guid personId, Guid encounterId, Guid accountId, string personName, string documentNumber, string pageNumber)
        {
            Write("DocumentSignedWithoutFullReview", personId, personName, null, "Encounter Id", encounterId, "Account Id", accountId, "Document Number", documentNumber, "Page Number", pageNumber);
        }

        public void IcsPageIndexed(Guid personId, Guid encounterId, Guid accountId, string personName, string documentDescription, params DataTrail[] dataTrail)
        {
            Write("IcsPageIndexed", personId, personName, dataTrail, "Encounter Id", encounterId, "Account Id", accountId, "Document Description", documentDescription);
        }

        public void PageAnnotated(Guid personId, Guid encounterId, Guid accountId, string personName, string documentNumber, string pageNumber)
        {
            Write("PageAnnotated", personId, personName, null, "Encounter Id", encounterId, "Account Id", accountId, "Document Number", documentNumber, "Page Number", pageNumber);
        }

        public void PageAppended(Guid personId, Guid encounterId, Guid accountId, string personName, string documentNumber, string pagePath, string fileSize)
        {
            Write("PageAppended", personId, personName, null, "Encounter Id", encounterId, "Account Id", accountId, "Document Number", documentNumber, "Page Path", pagePath, "File Size", fileSize);
        }

        public void PageDeleted(Guid personId, Guid encounterId, Guid accountId, string personName, string documentNumber, string pagePath)
        {
            Write("PageDeleted", personId, personName, null, "Encounter Id", encounterId, "Account Id", accountId, "Document Number", documentNumber, "Page Path", pagePath);
        }

        public void PageHidden(Guid personId, Guid encounterId, Guid accountId, string personName, string pageNumber, string pagePath)
        {
            Write("PageHidden", personId, personName, null, "Encounter Id", encounterId, "Account Id", accountId, "Page Number", pageNumber, "Page Path", pagePath);
        }

        public void PageImported(Guid personId, Guid encounterId, Guid accountId, string personName, string documentNumber, string pagePath, string fileSize)
        {
            Write("PageImported", personId, personName, null, "Encounter Id", encounterId, "Account Id", accountId, "Document Number", documentNumber, "Page Path", pagePath, "File Size", fileSize);
        }

        public void PageMoved(Guid personId, Guid encounterId, Guid accountId, string personName, string documentNumber, string pagePath)
        {
            Write("PageMoved", personId, personName, null, "Encounter Id", encounterId, "Account Id", accountId, "Document Number", documentNumber, "Page Path", pagePath);
        }

        public void PageReindexed(Guid personId, Guid encounterId, Guid accountId, string personName, string documentDescription, params DataTrail[] dataTrail)
        {
            Write("PageReindexed", personId, personName, dataTrail, "Encounter Id", encounterId, "Account Id", accountId, "Document Description", documentDescription);
        }

        public void PageScanned(Guid personId, Guid encounterId, Guid accountId, string personName, string pagePath)
        {
            Write("PageScanned", personId, personName, null, "Encounter Id", encounterId, "Account Id", accountId, "Page Path", pagePath);
        }

        public void PageViewed(Guid personId, Guid encounterId, Guid accountId, string personName, string documentNumber, string pageNumber)
        {
            Write("PageViewed", personId, personName, null, "Encounter Id", encounterId, "Account Id", accountId, "Document Number", documentNumber, "Page Number", pageNumber);
        }

        public void PortalDocRecalledImageNotViewed(Guid personId, Guid documentId, Guid pageId, string personName)
        {
            Write("PortalDocRecalledImageNotViewed", personId, personName, null, "Document Id", documentId, "Page Id", pageId);
        }

        public void PortalDocRecalledImageViewed(Guid personId, Guid documentId, Guid pageId, string personName)
        {
            Write("PortalDocRecalledImageViewed", personId, personName, null, "Document Id", documentId, "Page Id", pageId);
        }
    }
}
