using System.Linq;
using GalraNo.Data;
using GalraNo.GaldaRel.Auditing;
using GalraNo.GaldaRel.Documents;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Managers
{
    /// <summary>
    /// What the portal services do with an image of the imaging system (ICS) for a patient: read the image of a
    /// document, send it to the patient's portal chart (ICS_IMAGE2) or recall it (ICS_RECALL), with the audit
    /// entries of each. Sent as the client sends its objects (PortalExport), for the session's practice.
    /// </summary>
    internal static class ICSImageManagerScreens
    {
        public const string SendMessageType = "ICS_IMAGE2";
        public const string RecallMessageType = "ICS_RECALL";

        /// <summary>The patient's image of a document (table nx_ics_image); null where there is none.</summary>
        public static IICSImage FetchSingleICSImageDocument(this ICSImageManager manager, string patientId, string documentId)
        {
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
            {
                return new NGWebArrayList<ICSImage>(cdb, "SELECT * FROM nx_ics_image WHERE person_id = @person_id AND document_id = @document_id AND delete_ind = 'N'",
                    new SmartParam("@person_id", patientId ?? string.Empty), new SmartParam("@document_id", documentId ?? string.Empty)).FirstOrDefault();
            }
        }

        /// <summary>Sends the selected images with the comments; the audit tells where not every page was looked at.</summary>
        public static void SendWithAudit(this ICSImageManager manager, IICSImage[] images, string comments, string enterpriseId, string practiceId, bool previewed)
        {
            GaldaRelSessionGlobals session = GaldaRelSessionGlobals.Instance;
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
            {
                foreach (ICSImage image in images.Where(i => i.IsSelected).OfType<ICSImage>())
                {
                    image.Comments = comments;
                    PortalExport.Export(cdb, image, SendMessageType, session.CurrentPractice.Id, session.CurrentUser);
                    GalraNo.GaldaRel.Auditing.Audit.GetInstance().ICSImageSentToPatient(image.PersonId, image.DocumentId);
                    if (!previewed)
                        GalraNo.GaldaRel.Auditing.Audit.GetInstance().ICSImageSentNotVerifyingAllPages(image.PersonId, image.DocumentId);
                }
            }
        }

        /// <summary>Recalls an image from the patient's portal chart; the audit tells where the patient had read it.</summary>
        public static void RecallWithAudit(this ICSImageManager manager, IICSImage image, string comments, string enterpriseId, string practiceId,
            bool isRead, bool isRefiled)
        {
            GaldaRelSessionGlobals session = GaldaRelSessionGlobals.Instance;
            ICSImage item = (ICSImage)image;
            item.Comments = comments;
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                PortalExport.Export(cdb, item, RecallMessageType, session.CurrentPractice.Id, session.CurrentUser);
            if (isRead)
                GalraNo.GaldaRel.Auditing.Audit.GetInstance().ICSImageRecalledReadByPatient(image.PersonId, image.DocumentId);
            else
                GalraNo.GaldaRel.Auditing.Audit.GetInstance().ICSImageRecalled(image.PersonId, image.DocumentId);
        }
    }
}
