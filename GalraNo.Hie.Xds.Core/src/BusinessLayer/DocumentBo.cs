using System.Collections.Generic;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Xds.Core.BusinessLayer.Exceptions;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class DocumentBo
    {
        #region Properties

        // Database item
         public int Id { get; set; }  // this is not the same as the UniqueId

        public System.Guid GalraNoId { get; set; }

        /// <summary>
        /// Non-Direct. This is the SourceId when the PNR is the actual source of the document.
        /// Direct.  This is the repositoryUniqueId used to uniquely identify the repository sending the document.
        /// </summary>
        public string UniqueId { get; set; }

        /// <summary>
        /// DB:XDS_DOCUMENT_PATIENT:patientId
        /// CDA: recordTarget patient id
        /// </summary>
        public DomainPatientIdBo Patient { get; set; } // this references either the custodian patient id or scrubbed

        /// <summary>
        /// DB:XDS_DOCUMENT_SOURCE
        /// CDA: recordTarget patient source
        /// </summary>
        public DocumentSourceBo Source { get; set; }

        /// <summary>
        /// DB:XDS_DOCUMENT:XDS_DOCUMENT_ID
        /// 
        /// The Document unique identifier. This id links the document to the correct Document.  Document generated
        /// by GalraNo HIE.
        /// </summary>
        public string ExtrinsicObjectId { get; set; }

        public string Name { get; set; }

        public string ReplacementOf { get; set; }

        public string AddendumTo { get; set; }

        public string TransformationOf { get; set; }

        public string ReplaceTransformationOf { get; set; }

        public string SnapShotOf { get; set; }

        /// <summary>
        /// CDA: recordTarget patient source array
        /// </summary>
        public string[] SourcePatientInformation { get; set; }

        /// <summary>
        /// DB:XDS_DOCUMENT_VERSION:SOURCE_PATIENT_ID
        /// CDA: recordTarget patient id from the encounter
        /// </summary>
        public string SourcePatientId { get; set; }

        /// <summary>
        /// DB:XDS_DOCUMENT_VERSION:CREATION_TIME
        /// CDA: encompassingEncounter effectiveTime(time of document creation.)
        /// </summary>
        public string CreationTime { get; set; }

        /// <summary>
        /// DB: XDS_DOCUMENT_VERSION:SERVICE_START_TIME
        /// CDA: encompassingEncounter effectiveTime(low)
        /// </summary>
        public string ServiceStartTime { get; set; }

        /// <summary>
        /// XDS_DOCUMENT_VERSION:SERVICE_STOP_TIME
        /// encompassingEncounter effectiveTime(high)
        /// </summary>
        public string ServiceStopTime { get; set; }

        /// <summary>
        /// DB:XDS_DOCUMENT_VERSION:LANGUAGE_CODE
        /// CDA: languageCode
        /// </summary>
        public string LanguageCode { get; set; }

        /// <summary>
        /// DB:XDS_DOCUMENT_VERSION:HASH
        /// </summary>
        public string Hash { get; set; }

        /// <summary>
        /// DB:XDS_DOCUMENT_VERSION:SIZE
        /// </summary>
        public string Size { get; set; }

        /// <summary>
        /// Binary Object Key to the document in the repository
        /// </summary>
        public byte[] Content { get; set; }

        /// <summary>
        /// DB:XDS_DOCUMENT_AUTHOR:Person,Institution,Speciality,Role
        /// CDA: recordTarget author, 
        ///      of documentationOf serviceEvent performer where typeCode = PRF, 
        ///      of component structuredBody component section entry 
        ///      of component nonXMLBody text authentication toPartEntity name
        ///      of component structuredBody component section entry organizer
        ///      of typeCode = COVPLTBY act componentOf encompassingEncounter participant typeCode = PART and functionCode value = ADMPHYS 
        ///      assignedEntity representedOrganization name  
        /// </summary>
        public List<AuthorBo> Authors { get; set; }

        /// <summary>
        /// XDS_CODE_DOCUMENT:XDS_CODE:XDS_CODE_ID;
        /// DB:XDS_DOCUMENT_TYPE
        /// CDA: code
        /// </summary>
        public XdsCodeBo TypeCodeBo { get; set; }

        /// <summary>
        /// XDS_CODE_DOCUMENT:XDS_CODE:XDS_CODE_ID;
        /// </summary>
        public XdsCodeBo ClassCode { get; set; }

        /// <summary>
        /// XDS_CODE_DOCUMENT:XDS_CODE:XDS_CODE_ID;
        /// DB:XDS_CODE_CLASS
        /// </summary>
        public XdsCodeBo ConfidentialityCode { get; set; }

        /// <summary>
        /// XDS_DOCUMENT_VERSION:XDS_CODE:XDS_CODE_ID;
        /// DB:XDS_CODE_FORMAT
        /// </summary>
        public XdsCodeBo FormatCode { get; set; }

        /// <summary>
        /// XDS_DOCUMENT_VERSION:XDS_CODE:XDS_CODE_ID;
        /// </summary>
        public XdsCodeBo HealthcareFacilityCode { get; set; }

        /// <summary>
        /// XDS_DOCUMENT_VERSION:XDS_CODE:XDS_CODE_ID;
        /// </summary>
        public XdsCodeBo PracticeSettingCode { get; set; }

        /// <summary>
        /// CDA: documentationOf serviceEvent code
        /// </summary>
        public List<XdsCodeBo> EventCodeList { get; set; }

        /// <summary>
        /// DB:XDS_CODE:XDS_CODE_ID
        /// XDS_DOCUMENT_VERSION:CONTENT_CODE
        /// </summary>
        public XdsCodeBo ContentCode { get; set; }

        #endregion

        /// <summary>
        /// Starts Patient as an empty id with an empty assigning authority, so callers can read it
        /// without a null check unless it is replaced.
        /// </summary>
        public DocumentBo()
        {
            Patient = new DomainPatientIdBo(string.Empty, new AssigningAuthorityBo(string.Empty));
        }

        #region Find Properties

        /// <summary>
        /// DB:XDS_REPOSITORY:REPOSITORY_OID
        /// 
        /// The Repository unique identifier
        /// </summary>
        public string RepositoryOid { get; set; }

        #endregion

        #region retrieve properties

        public string HomeCommunityId { get; set; }

        public string Uri { get; set; }


        #endregion

        #region EHNAnced

        public string MimeType { get; set; }

        #endregion

        #region XDS DocumentMetadata

        public string LogicalId { get; set; }
        public string Version { get; set; }
        public string PreviousVersion { get; set; }

        #endregion

        #region Downgate

        public string Status { get; set; }

        public bool IsOnDemand { get; set; }

        #endregion

        /// <summary>
        /// Only UniqueId is checked; a null or empty value throws InvalidDocumentException.
        /// </summary>
        public void Validate()
        {
            if (string.IsNullOrEmpty(UniqueId))
            {
                throw new InvalidDocumentException(string.Format("The UniqueId of the Document is missing."));
            }
        }
        
        public bool Compressed { get; set; }

        public bool Encrypted { get; set; }

        /// <summary>
        /// Used with the GalraNo Share feature.  The NewRepositoryId identifies the repository which received the recipient's Id
        /// changed when the source repository transmits the message.  
        /// </summary>
        public string NewRepositoryId { get; set; }

        /// <summary>
        /// Used with the GalraNo Share feature.  The NewUniqueId identifies the repository document unique identifier which has
        /// been transformed by the recipient Id changed when the source repository transmits the message.  
        /// </summary>
        public string NewUniqueId { get; set; }

        public XdsCodeBo AddendumToCode { get; set; }

        public XdsCodeBo ReplacementOfCode { get; set; }

        public XdsCodeBo TransformationOfCode { get; set; }

        public XdsCodeBo ReplaceTransformationOfCode { get; set; }



        public bool DemographicsFromCda { get; set; }
    }
}
