/*
 * Collects the fixed urn:uuid identifiers used in XDS ebXML metadata. The entries are named for
 * submission sets, document entries, folders and their attributes, and there are five short-named
 * entries: Apnd, Rplc, Xfrm, XfrmRplc and Signs. All of them are const strings, so code in other
 * assemblies embeds the value when it compiles, and changing a value here needs those callers
 * rebuilt. The class holds no instance state.
 */
namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    /// <summary>
    /// Holds all of the possible Xds EbXml UUIDs.
    /// </summary>
    public class XdsEbXmlUuids
    {
        /// <summary>
        /// The submission set identifiers start here. Each value is compared as a full string,
        /// including the urn:uuid: prefix.
        /// </summary>
        public const string XdsSubmissionSet = "urn:uuid:a54d6aa5-d40d-43f9-88c5-b4633d873bdd";
        public const string XdsSubmissionSetAuthor = "urn:uuid:a7058bb9-b4e4-4307-ba5b-e3f0ab85e12d";
        public const string XdsSubmissionSetContentTypeCode = "urn:uuid:aa543740-bdda-424e-8c96-df4873be8500";
        public const string XdsSubmissionSetPatientId = "urn:uuid:6b5aea1a-874d-4603-a4bc-96a0a7b38446";
        public const string XdsSubmissionSetSourceId = "urn:uuid:554ac39e-e3fe-47fe-b233-965d2a147832";
        public const string XdsSubmissionSetUniqueId = "urn:uuid:96fdda7c-d067-4183-912e-bf5ee74998a8";
        /// <summary>
        /// The document entry's own identifier comes first, followed by the identifiers for its
        /// attributes.
        /// </summary>
        public const string XdsDocumentEntry = "urn:uuid:7edca82f-054d-47f2-a032-9b2a5b5186c1";
        public const string XdsDocumentEntryAuthor = "urn:uuid:93606bcf-9494-43ec-9b4e-a7748d1a838d";
        public const string XdsDocumentEntryClassCode = "urn:uuid:41a5887f-8865-4c09-adf7-e362475b143a";
        public const string XdsDocumentEntryConfidentialityCode = "urn:uuid:f4f85eac-e6cb-4883-b524-f2705394840f";
        public const string XdsDocumentEntryEventCodeList = "urn:uuid:2c6b8cb7-8b2a-4051-b291-b1ae6a575ef4";
        public const string XdsDocumentEntryFormatCode = "urn:uuid:a09d5840-386c-46f2-b5ad-9c3699a4309d";
        /// <summary>
        /// Spelled with a capital C in HealthCare, as is one of the two similar members of
        /// CodeTypeEnum.
        /// </summary>
        public const string XdsDocumentEntryHealthCareFacilityTypeCode = "urn:uuid:f33fb8ac-18af-42cc-ae0e-ed0b0bdb91e1";
        public const string XdsDocumentEntryPatientId = "urn:uuid:58a6f841-87b3-4a3e-92fd-a8ffeff98427";
        public const string XdsDocumentEntryPracticeSettingCode = "urn:uuid:cccf5598-8b07-4b77-a05e-ae952c785ead";
        public const string XdsDocumentEntryTypeCode = "urn:uuid:f0306f51-975f-434e-a61c-c59651d33983";
        public const string XdsDocumentEntryUniqueId = "urn:uuid:2e82c1f6-a085-4c72-9da3-8640a32e42ab";
        /// <summary>
        /// The folder identifiers start here, following the same pattern of the type first and then
        /// its attributes.
        /// </summary>
        public const string XdsFolder = "urn:uuid:d9d542f3-6cc4-48b6-8870-ea235fbc94c2";
        public const string XdsFolderCodeList = "urn:uuid:1ba97051-7806-41a8-a48b-8fce7af683c5";
        public const string XdsFolderPatientId = "urn:uuid:f64ffdf0-4b97-4e06-b79f-a52b38ec2f8a";
        public const string XdsFolderUniqueId = "urn:uuid:75df8f67-9973-4fbe-a900-df66cefecc5a";
        /// <summary>
        /// These short names are used as they stand, and no longer form of them is defined in this
        /// class.
        /// </summary>
        public const string Apnd = "urn:uuid:917dc511-f7da-4417-8664-de25b34d3def";
        public const string Rplc = "urn:uuid:60fd13eb-b8f6-4f11-8f28-9ee000184339";
        public const string Xfrm = "urn:uuid:ede379e6-1147-4374-a943-8fcdcf1cd620";
        public const string XfrmRplc = "urn:uuid:b76a27c7-af3c-4319-ba4c-b90c1dc45408";
        public const string Signs = "urn:uuid:8ea93462-ad05-4cdc-8e54-a8084f6aff94";
        public const string XdsDocumentEntryStub = "urn:uuid:10aa1a4b-715a-4120-bfd0-9760414112c8";
        public const string XdsAssociationDocumentation = "urn:uuid:abd807a3-4432-4053-87b4-fd82c643d1f3";
        public const string XdsDocumentEntryOnDemand = "urn:uuid:34268e47-fdf5-41a6-ba33-82133c465248";
    }
}
