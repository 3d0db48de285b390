/*
 * Turns an inbound HIE document store request, or a whole submission set, into an EZiREM XML
 * message. The message holds a header, hie/import document nodes, patient ids and demographics,
 * and an optional workflow task. Each public Map writes the header first, then calls the private
 * helpers in a fixed order, then calls Validate on the finished message. MapPatientInformation
 * reads the header's externalSystem/id back from the message, so the header must already exist.
 * Binary content and style sheets travel as Base64 text.
 */
using System;
using GalraNo.Core.Xml;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Interfaces.Common;

namespace GalraNo.Hie.Gateway.GalraNoServices.Mappers
{
    public class MapHieDocumentToIrem : IMapper<StoreHieDocumentRequest, EZiREM>
    {
        /// <summary>
        /// Written into every message header and, through that header, copied into each external
        /// patient id; it stays fixed for the mapper's lifetime.
        /// </summary>
        private readonly int externalSystemId;

        /// <summary>
        /// Supplies the external system id for every message this instance maps.
        /// </summary>
        public MapHieDocumentToIrem(int externalSystemId)
        {
            this.externalSystemId = externalSystemId;
        }

        /// <summary>
        /// Single-document path: MapHieDocument writes the submission-set identifiers from the
        /// request itself, placing them above the document node.
        /// </summary>
        public EZiREM Map(StoreHieDocumentRequest source)
        {
            var iRem = new EZiREM();

            iRem.SetNodeValue("/iREM/header/purpose", Purpose.HIE_InboundDocument.ToString());
            iRem.SetNodeValue("/iREM/header/enterprise/id", source.UserContext.EnterpriseId);
            // The active='Y' predicate finds or creates the practice element. SetAttribute
            // afterwards ensures the element carries active='Y' whether it was found or created.
            var practice = iRem.QueryCreateNode(null, "/iREM/header/practices/practice[@active ='Y']");
            // A request-level PracticeId overrides the user's practice. For example, an empty
            // PracticeId with a user practice of 12 writes 12.
            practice.SetNodeValue("id", !source.PracticeId.IsNullOrEmpty()
                ? source.PracticeId
                : source.UserContext.PracticeId);
            practice.SetAttribute("active", "Y");
            iRem.SetNodeValue("/iREM/header/user/id", source.UserContext.UserId);
            iRem.SetNodeValue("/iREM/header/externalSystem/id", externalSystemId.ToString());
            iRem.SetNodeValue("/iREM/header/interface/id", source.UserContext.InterfaceId.ToString());
            iRem.SetNodeValue("/iREM/medicalSummary/profile", source.UserContext.Profile);

            // Order matters: the header, including externalSystem/id, must be written before
            // MapPatientInformation. That helper reads the node back to fill externalSystemID on
            // the patient's external id.
            MapHieDocument(iRem, source);
            MapPatientId(iRem, source);
            MapPatientInformation(iRem, source);
            MapNotificationInformation(iRem, source);
            // Validate runs only after every section is written, so it sees the complete message.
            iRem.Validate();

            return iRem;
        }

        /// <summary>
        /// Submission-set path: the set's identifiers are written once, and each contained document
        /// gets its own element.
        /// </summary>
        public EZiREM Map(StoreHieSubmissionSetRequest source)
        {
            var iRem = new EZiREM();

            iRem.SetNodeValue("/iREM/header/purpose", Purpose.HIE_InboundDocument.ToString());
            iRem.SetNodeValue("/iREM/header/enterprise/id", source.UserContext.EnterpriseId);
            var practice = iRem.QueryCreateNode(null, "/iREM/header/practices/practice[@active ='Y']");
            // This path has no request-level practice override, so the practice always comes from
            // the user context.
            practice.SetNodeValue("id", source.UserContext.PracticeId);
            practice.SetAttribute("active", "Y");
            iRem.SetNodeValue("/iREM/header/user/id", source.UserContext.UserId);
            iRem.SetNodeValue("/iREM/header/externalSystem/id", externalSystemId.ToString());
            iRem.SetNodeValue("/iREM/header/interface/id", source.UserContext.InterfaceId.ToString());
            iRem.SetNodeValue("/iREM/medicalSummary/profile", source.UserContext.Profile);

            // Set-level identifiers are written only here; the per-document helper called in the
            // loop does not touch them.
            iRem.SetNodeValue("/iREM/hie/import/submissionSet/id/@externalID", source.SubmissionSetUniqueId);
            iRem.SetNodeValue("/iREM/hie/import/submissionSet/id/@externalUuid", source.SubmissionSetUuid);
            iRem.SetNodeValue("/iREM/hie/import/submissionSet/sourceId", source.SourceId);

            // Every document in the set receives the same Direct subject and sender address, taken
            // from the set-level request.
            foreach (var document in source.Documents)
            {
                MapHieDocument(iRem, document, source.DirectSubject, source.DirectFromAddress);
            }

            MapPatientId(iRem, source);
            MapPatientInformation(iRem, source);
            MapNotificationInformation(iRem, source);
            iRem.Validate();

            return iRem;
        }

        /// <summary>
        /// Adds the internal person id only when one was supplied. Guid.Empty means no id, and the
        /// ids element is then not created by this method.
        /// </summary>
        private static void MapPatientId(EZiREM iRem, StoreHieDocumentRequest source)
        {
            if (source.PersonId == Guid.Empty)
            {
                return;
            }

            EZNode patientId = iRem.QueryCreateNode(null, "/iREM/demographics/patientInfo/ids");
            patientId.SetNodeValue("ngPersonID", source.PersonId.ToString());
        }

        /// <summary>
        /// Same rule as the single-document overload, applied to a submission-set request.
        /// </summary>
        private static void MapPatientId(EZiREM iRem, StoreHieSubmissionSetRequest source)
        {
            if (source.PersonId == Guid.Empty)
            {
                return;
            }

            EZNode patientId = iRem.QueryCreateNode(null, "/iREM/demographics/patientInfo/ids");
            patientId.SetNodeValue("ngPersonID", source.PersonId.ToString());
        }

        /// <summary>
        /// Writes name, birth date, the optional address and the optional external id under
        /// patientInfo. With no Patient object nothing at all is written.
        /// </summary>
        private static void MapPatientInformation(EZiREM iRem, StoreHieDocumentRequest source)
        {
            if (source.Patient == null)
            {
                return;
            }

            EZNode patientName = iRem.QueryCreateNode(null, "/iREM/demographics/patientInfo/name");
            patientName.SetNodeValue("lastName", source.Patient.LastName);
            patientName.SetNodeValue("firstName", source.Patient.FirstName);

            EZNode patientInfo = iRem.QueryCreateNode(null, "/iREM/demographics/patientInfo");
            // Birthday is formatted as yyyyMMdd, so 7 March 1980 becomes 19800307.
            patientInfo.SetNodeValue("dob", source.Patient.Birthday.ToString("yyyyMMdd"));

            if (source.Patient.Address != null)
            {
                EZNode patientAddress = iRem.QueryCreateNode(null, "/iREM/demographics/patientInfo/contactInfo/address");
                patientAddress.SetNodeValue("addr1", source.Patient.Address.AddressLine1);
                patientAddress.SetNodeValue("city", source.Patient.Address.City);
                patientAddress.SetNodeValue("state", source.Patient.Address.StateCode);
                patientAddress.SetNodeValue("zip", source.Patient.Address.PostalCode);
                patientAddress.SetNodeValue("country", source.Patient.Address.CountryCode);
            }

            // The external id is parsed from its formatted EMPI text. When FromFormattedEmpi
            // returns null, the externalIDs section is skipped entirely.
            var externalId = DomainPatientId.FromFormattedEmpi(source.Patient.ExternalId);
            if (externalId != null)
            {
                // The external system id is read back from the header that Map wrote, since this
                // static helper cannot reach the mapper's field.
                var externalSystemId = iRem.GetNodeValue("/iREM/header/externalSystem/id");
                EZNode patientIds = iRem.QueryCreateNode(null, "/iREM/demographics/patientInfo/ids/externalIDs/externalID");
                patientIds.SetNodeValue("id", externalId.Id);
                patientIds.SetNodeValue("externalSystemID", externalSystemId);
                patientIds.SetNodeValue("assigningAuthority/identifier", externalId.AssigningAuthority.Id);
            }
        }

        /// <summary>
        /// Same as the single-document overload, but SSN and sex are also written, each only when
        /// non-empty.
        /// </summary>
        private static void MapPatientInformation(EZiREM iRem, StoreHieSubmissionSetRequest source)
        {
            if (source.Patient == null)
            {
                return;
            }

            EZNode patientName = iRem.QueryCreateNode(null, "/iREM/demographics/patientInfo/name");
            patientName.SetNodeValue("lastName", source.Patient.LastName);
            patientName.SetNodeValue("firstName", source.Patient.FirstName);

            if (!source.Patient.SSN.IsNullOrEmpty())
            {
                EZNode patientInfoSsn = iRem.QueryCreateNode(null, "/iREM/demographics/patientInfo");
                patientInfoSsn.SetNodeValue("ssn", source.Patient.SSN);
            }

            EZNode patientInfo = iRem.QueryCreateNode(null, "/iREM/demographics/patientInfo");
            patientInfo.SetNodeValue("dob", source.Patient.Birthday.ToString("yyyyMMdd"));

            if (!source.Patient.Sex.IsNullOrEmpty())
            {
                EZNode patientInfoSex = iRem.QueryCreateNode(null, "/iREM/demographics/patientInfo");
                patientInfoSex.SetNodeValue("sex", source.Patient.Sex);
            }


            if (source.Patient.Address != null)
            {
                EZNode patientAddress = iRem.QueryCreateNode(null, "/iREM/demographics/patientInfo/contactInfo/address");
                patientAddress.SetNodeValue("addr1", source.Patient.Address.AddressLine1);
                patientAddress.SetNodeValue("city", source.Patient.Address.City);
                patientAddress.SetNodeValue("state", source.Patient.Address.StateCode);
                patientAddress.SetNodeValue("zip", source.Patient.Address.PostalCode);
                patientAddress.SetNodeValue("country", source.Patient.Address.CountryCode);
            }

            var externalId = DomainPatientId.FromFormattedEmpi(source.Patient.ExternalId);
            if (externalId != null)
            {
                // Reads the header value written by Map, as in the single-document overload.
                var externalSystemId = iRem.GetNodeValue("/iREM/header/externalSystem/id");
                EZNode patientIds = iRem.QueryCreateNode(null, "/iREM/demographics/patientInfo/ids/externalIDs/externalID");
                patientIds.SetNodeValue("id", externalId.Id);
                patientIds.SetNodeValue("externalSystemID", externalSystemId);
                patientIds.SetNodeValue("assigningAuthority/identifier", externalId.AssigningAuthority.Id);
            }
        }

        /// <summary>
        /// Fills the one hieDocument element, creating it if absent. Relative paths also write the
        /// enclosing submission set's source and identifiers.
        /// </summary>
        private static void MapHieDocument(EZiREM iRem, StoreHieDocumentRequest source)
        {
            var document = iRem.QueryCreateNode(null, "/iREM/hie/import/submissionSet/documents/hieDocument");
            // Paths starting with ../../ climb from hieDocument past documents to submissionSet,
            // so sourceId and the set ids land on the set rather than the document.
            document.SetNodeValue("../../sourceId", source.SourceId);
            document.SetNodeValue("../../id/@externalID", source.SubmissionSetUniqueId);
            document.SetNodeValue("../../id/@externalUuid", source.SubmissionSetUuid);
            document.SetNodeValue("metadata/creationDate", source.CreationDate.ToString());
            document.SetNodeValue("metadata/id/@externalID", source.DocumentUniqueId);
            document.SetNodeValue("metadata/author", source.AuthorName);
            document.SetNodeValue("metadata/type/id/@externalID", source.TypeCode);
            document.SetNodeValue("metadata/format/id/@externalID", source.FormatCode);
            document.SetNodeValue("metadata/description", source.Title);
            document.SetNodeValue("metadata/replacementOf", source.ReplacementOf);
            document.SetNodeValue("metadata/id/@externalUuid", source.DocumentUuid);
            document.SetNodeValue("metadata/addendumTo", source.AddendumTo);
            document.SetNodeValue("metadata/snapShotOf", source.SnapShotOf);
            document.SetNodeValue("metadata/hash", source.Hash);
            // Content and the optional style sheet are Base64-encoded; a null array is written as
            // an empty string rather than skipped.
            document.SetNodeValue("content", GetEncodedContent(source.Content));
            // An unmapped Source value makes HieDocumentSourceMapper throw, which aborts the whole
            // map.
            document.SetNodeValue("source", HieDocumentSourceMapper.Map(source.Source).ToString());
            document.SetNodeValue("providerID", source.ProviderId);
            // The text is lowercased, so True is written as true.
            document.SetNodeValue("isInternal", source.IsInternal.ToString().ToLower());
            document.SetNodeValue("xslContent", GetEncodedContent(source.OptionalStyleSheetContent));
            // Direct sender and subject are set only when non-empty, so absent values are never
            // written.
            if (!source.DirectFromAddress.IsNullOrEmpty())
            {
                document.SetNodeValue("metadata/directFromAddress", source.DirectFromAddress);
            }
            if (!source.DirectSubject.IsNullOrEmpty())
            {
                document.SetNodeValue("metadata/directSubject", source.DirectSubject);
            }
        }

        /// <summary>
        /// Submission-set variant: unlike the single-document helper, it also writes class and
        /// practice-setting codes. It leaves sourceId and the set identifiers to the caller.
        /// </summary>
        private static void MapHieDocument(EZiREM iRem, HieDocument source, string directSubject, string directFromAddress)
        {
            // CreateNode is used here, while the single-document path uses QueryCreateNode,
            // because this helper runs once per document in the set. Each document needs its own
            // hieDocument element, so a set of three documents yields three elements.
            var document = iRem.CreateNode(null, "/iREM/hie/import/submissionSet/documents/hieDocument");
            document.SetNodeValue("metadata/creationDate", source.CreationDate.ToString());
            document.SetNodeValue("metadata/id/@externalID", source.DocumentUniqueId);
            document.SetNodeValue("metadata/author", source.AuthorName);
            document.SetNodeValue("metadata/type/id/@externalID", source.TypeCode);
            document.SetNodeValue("metadata/class/id/@externalID", source.ClassCode);
            document.SetNodeValue("metadata/practiceSetting/id/@externalID", source.PracticeSettingCode);
            document.SetNodeValue("metadata/format/id/@externalID", source.FormatCode);
            document.SetNodeValue("metadata/description", source.Title);
            document.SetNodeValue("metadata/replacementOf", source.ReplacementOf);
            document.SetNodeValue("metadata/id/@externalUuid", source.DocumentUuid);
            document.SetNodeValue("metadata/addendumTo", source.AddendumTo);
            document.SetNodeValue("metadata/snapShotOf", source.SnapShotOf);
            document.SetNodeValue("metadata/hash", source.Hash);
            document.SetNodeValue("content", GetEncodedContent(source.Content));
            document.SetNodeValue("source", HieDocumentSourceMapper.Map(source.Source).ToString());
            document.SetNodeValue("providerID", source.ProviderId);
            document.SetNodeValue("isInternal", source.IsInternal.ToString().ToLower());
            document.SetNodeValue("xslContent", GetEncodedContent(source.OptionalStyleSheetContent));
            if (!string.IsNullOrEmpty(directFromAddress))
            {
                document.SetNodeValue("metadata/directFromAddress", directFromAddress);
            }
            if (!string.IsNullOrEmpty(directSubject))
            {
                document.SetNodeValue("metadata/directSubject", directSubject);
            }
        }

        /// <summary>
        /// Adds a workflow task only when a notification is present. With no providers, the task
        /// gets priority, subject, description and exception message but no provider and no due
        /// date. Otherwise only the first provider in the list is written, along with the due date.
        /// </summary>
        private static void MapNotificationInformation(EZiREM iRem, StoreHieDocumentRequest source)
        {
            if (source.WorkflowNotification == null)
            {
                return;
            }

            EZNode workflow = iRem.QueryCreateNode(null, "/iREM/workflow");
            // A null provider list and an empty one take the same branch.
            if (source.WorkflowNotification.ProviderList == null || source.WorkflowNotification.ProviderList.Count == 0)
            {
                workflow.SetNodeValue("taskPriority", "Normal");
                workflow.SetNodeValue("taskSubject", source.WorkflowNotification.Subject);
                workflow.SetNodeValue("taskDescription", source.WorkflowNotification.Description);
                workflow.SetNodeValue("taskExceptionMessage", source.WorkflowNotification.ExceptionMessage);
            }
            else
            {
                // The provider id is written only when non-empty; the referral email is always
                // written as the provider's externalID.
                if (source.WorkflowNotification.ProviderList[0].ProviderId != Guid.Empty)
                {
                    workflow.SetNodeValue("providers/provider/id", source.WorkflowNotification.ProviderList[0].ProviderId);
                }
                workflow.SetNodeValue("providers/provider/externalID", source.WorkflowNotification.ProviderList[0].ReferralEmail);
                // Priority is the fixed text Normal in both branches.
                workflow.SetNodeValue("taskPriority", "Normal");
                workflow.SetNodeValue("taskSubject", source.WorkflowNotification.Subject);
                workflow.SetNodeValue("taskDescription", source.WorkflowNotification.Description);
                workflow.SetNodeValue("taskDueDate", source.WorkflowNotification.DueDate.ToString());
                workflow.SetNodeValue("taskExceptionMessage", source.WorkflowNotification.ExceptionMessage);
            }
        }

        /// <summary>
        /// Unlike the single-document overload, every provider in the list is written as its own
        /// provider element under one providers node. For example, two providers produce two
        /// provider children, each with an optional id and an externalID.
        /// </summary>
        private static void MapNotificationInformation(EZiREM iRem, StoreHieSubmissionSetRequest source)
        {
            if (source.WorkflowNotification == null)
            {
                return;
            }

            EZNode workflow = iRem.QueryCreateNode(null, "/iREM/workflow");
            if (source.WorkflowNotification.ProviderList == null || source.WorkflowNotification.ProviderList.Count == 0)
            {
                workflow.SetNodeValue("taskPriority", "Normal");
                workflow.SetNodeValue("taskSubject", source.WorkflowNotification.Subject);
                workflow.SetNodeValue("taskDescription", source.WorkflowNotification.Description);
                workflow.SetNodeValue("taskExceptionMessage", source.WorkflowNotification.ExceptionMessage);
            }
            else
            {
                EZNode providersNode = workflow.CreateNode("providers");
                foreach (var p in source.WorkflowNotification.ProviderList)
                {
                    // A fresh provider element is created on each pass, so providers never
                    // overwrite one another.
                    EZNode provider = providersNode.CreateNode("provider");
                    if (p.ProviderId != Guid.Empty)
                    {
                        provider.SetNodeValue("id", p.ProviderId);
                    }
                    provider.SetNodeValue("externalID", p.ReferralEmail);
                }
                workflow.SetNodeValue("taskPriority", "Normal");
                workflow.SetNodeValue("taskSubject", source.WorkflowNotification.Subject);
                workflow.SetNodeValue("taskDescription", source.WorkflowNotification.Description);
                workflow.SetNodeValue("taskDueDate", source.WorkflowNotification.DueDate.ToString());
                workflow.SetNodeValue("taskExceptionMessage", source.WorkflowNotification.ExceptionMessage);
            }
        }

        /// <summary>
        /// Base64-encodes a byte array for embedding in XML text. A null array yields an empty
        /// string, and the bytes 1, 2, 3 encode as AQID.
        /// </summary>
        private static string GetEncodedContent(byte[] content)
        {
            if (content != null)
            {
                return Convert.ToBase64String(content);
            }
            return string.Empty;
        }
    }
}
