using System;
using System.Collections.Generic;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects
{
    /// <summary>
    /// Metadata describing one document. Lists and nested codes are never initialized here, so any
    /// of them may be null rather than empty.
    /// </summary>
    public class MetadataResponseBo
    {
        /// <summary>
        /// Same unique identifier as other HL7 Message Identifiers, 256 chars max
        /// </summary>
        public string DocumentId { get; set; }
        /// <summary>
        /// PID Assigne of ACTUAL SourcePatientId, 256 chars max
        /// </summary>
        public string SourceId { get; set; }
        /// <summary>
        /// Id performing provider associated with Encounter
        /// </summary>
        public List<AuthorBo> Authors { get; set; }
        /// <summary>
        /// 10-2.1.1 Name. Use Description for all XDR-AD notifications
        /// </summary>
        public string Description { get; set; }
        /// <summary>
        /// clinicalInformation_t
        /// </summary>
        public XdsCodeBo FormatCode { get; set; }     
        /// <summary>
        /// 10.2.1 Description. Type of message being sent as notification attatchment
        /// </summary>
        public XdsCodeBo Code { get; set; }
        /// <summary>
        /// 10.2.5 OBR-4 "Standard Procedure Code" (0-1) v2.6 Preferred
        /// </summary>
        public List<XdsCodeBo> EventCodeList { get; set; }
        /// <summary>
        /// Patient of Record
        /// </summary>
        public XdsPatientBo Patient { get; set; }
        /// <summary>
        /// encounter_t
        /// </summary>
        public XdsCodeBo ClassCode { get; set; }
        /// <summary>
        /// Organization from sender associated with Doc Supplier/ClinicalPortalHelper?.orgCode
        /// </summary>
        public XdsCodeBo HealthcareFacilityCode { get;  set; }
        /// <summary>
        /// Organization from sender associated with Doc Supplier/ClinicalPortalHelper?.orgCode
        /// </summary>
        public XdsCodeBo PracticeSettingCode { get;  set; }
        /// <summary>
        /// The only code property here without a summary.
        /// </summary>
        public XdsCodeBo ConfidentialityCode { get; set; }
        /// <summary>
        /// 10.2.5 Id observation date
        /// </summary>
        public DateTime? ServiceStartDate { get; set; }
        /// <summary>
        /// 10.2.5 Id observation date
        /// </summary>
        public DateTime? ServiceStopDate { get; set; }
        /// <summary>
        /// User or machine supplied when doc created. Corresponds to document start time. Store dates as UTC, adjust for display
        /// </summary>
        public DateTime CreationDateTime { get; set; }
        /// <summary>
        /// Preferred Document language length cannot exceed 63 characters; Ex. en says United States English
        /// </summary>
        public string LanguageCode { get; set; }
        /// <summary>
        /// Should be Text/CDA since that is the format set out by the doc provider list. Length can not exceed 128 characters
        /// </summary>
        public string MimeType { get; set; }
        /// <summary>
        /// Local Patient ID
        /// </summary>
        public DomainPatientIdBo LocalPatientId { get; set; }
        /// <summary>
        /// v3 ActCode type: This code represents the predominant type of content of the document itself. Some possible document types are listed here for reference purposes:
		///Emergency Room Record, Progress Note, Discharge Summary, Emergency Department Report, Pathology report, Radiology report, Physician Preoperative H&amp;P(not linked to a specific surgery), Nursing note, Admission History and Physical, Physician Consult Note
        /// </summary>
        public XdsCodeBo ContentCode { get; set; }
        /// <summary>
        /// Optional
        /// </summary>
        public List<IntendedRecipient> IntendedRecipients { get; set; }
    }
}
