using System;
using System.Collections.Generic;
using GalraNo.Core.Extensions;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    /// <summary>
    /// Container to store all data which the Find Documents stored query needs.
    /// </summary>
    public class FindDocumentsQueryRequestBo : BaseQueryRequestBo
    {
        /// <summary>
        /// Patient id is used to search for available documents by patient id.
        /// When searching for available documents only by patient id, documents which are Approved and associated
        /// with the patient should be returned.
        /// This is a required parameter for the FindDocuments Stored Query
        /// </summary>
        public string DocumentEntryPatientId { get; set; }

        /// <summary>
        /// List of status/types (Approved, Deprecated) for the FindDocuments stored query.  This is an OR relationship meaning that
        /// the document status can be any of the values in this list.
        /// </summary>
        public List<string> DocumentEntryStatus { get; set; }

        /// <summary>
        /// List of available class code values in the query.  This is an OR relationship meaning that the document class code can be 
        /// any of the values in this list.
        /// </summary>
        public List<string> DocumentEntryClassCodes { get; set; }

        /// <summary>
        /// List of available class code schemes in the query.  This is a 1-1 relationship meaning that the ClassCodeScheme and ClassCode
        /// identify a unique value.
        /// </summary>
        public List<string> DocumentEntryClassCodeScheme { get; set; }

        /// <summary>
        /// List of available practice setting codes in the query.  This is an OR relationship meaning that the document practice setting code can be 
        /// any of the values in this list.
        /// </summary>
        public List<string> DocumentEntryPracticeSettingCode { get; set; }

        /// <summary>
        /// List of available practice setting codes schemes in the query.  This is a 1-1 relationship meaning that the PracticeSettingCodeScheme and 
        /// PracticeSettingCode identify a unique value.
        /// </summary>
        public List<string> DocumentEntryPracticeSettingCodeScheme { get; set; }

        /// <summary>
        /// Document Entry Creation time from the query.  Documents whose creation time date is greater than this value, 
        /// should be checked using the document enrtry creation time to checked created
        /// when used in combination with DocumentEntryCreationTimeTo match to the same value.
        /// </summary>
        public DateTime? DocumentEntryCreationTimeFrom { get; set; }

        /// <summary>
        /// Document Entry Creation time from the query. Documents whose creation time date is less than this value, 
        /// should be checked using the document enrtry creation time to checked created
        /// when used in combination with DocumentEntryCreationTimeFrom match to the same value.
        /// </summary>
        public DateTime? DocumentEntryCreationTimeTo { get; set; }

        /// <summary>
        /// Document Entry Service Start time from the query.  Documents whose creation service start date is greater than this value, 
        /// should be checked using the document enrtry service start time to checked created
        /// when used in combination with DocumentEntryServiceStartTimeTo match to the same value.
        /// </summary>
        public DateTime? DocumentEntryServiceStartTimeFrom { get; set; }

        /// <summary>
        /// Document Entry Service Start time from the query.  Documents whose creation service start date is less than this value, 
        /// should be checked using the document enrtry service start time to checked created
        /// when used in combination with DocumentEntryServiceStartTimeFrom match to the same value.
        /// </summary>
        public DateTime? DocumentEntryServiceStartTimeTo { get; set; }

        /// <summary>
        /// Document Entry Service stop time from the query.  Documents whose creation service start date is greater than this value, 
        /// should be checked using the document enrtry service start time to checked created
        /// when used in combination with DocumentEntryServiceStopTimeTo match to the same value.
        /// </summary>
        public DateTime? DocumentEntryServiceStopTimeFrom { get; set; }

        /// <summary>
        /// Document Entry Service stop time from the query.  Documents whose creation service start date is less than this value, 
        /// should be checked using the document enrtry service start time to checked created
        /// when used in combination with DocumentEntryServiceStopTimeFrom match to the same value.
        /// </summary>
        public DateTime? DocumentEntryServiceStopTimeTo { get; set; }

        /// <summary>
        /// List of healthcare facility codes passed in the query.  Documents whose healthcare type facility matches any value in this list should be 
        /// returned in the query response.
        /// </summary>
        public List<string> DocumentEntryHealthcareFacilityTypeCode { get; set; }

        /// <summary>
        /// List of healthcare facility code schemes used in the query.  Documents whose healthcare facility code and scheme matches any value in this list
        /// should be returned the query response.  The healthcare type facility code and scheme identify a 1-1 relationship meaning they intially identify
        /// resource from the the source.
        /// </summary>
        public List<string> DocumentEntryHealthcareFacilityTypeCodeScheme { get; set; }

        /// <summary>
        /// List of event codes used in the query.  Documents whose event code matches any value in this list should be returned in the query response.
        /// </summary>
        public List<string> DocumentEntryEventCodeList { get; set; }

        /// <summary>
        /// List of event schemes used in the query. Documents whose event code and scheme match any value in the source should be returned in the query 
        /// response. The event code and scheme identify a 1-1 relationship meaning they identify uniquely the resource from the source.
        /// </summary>
        public List<string> DocumentEntryEventCodeListScheme { get; set; }

        /// <summary>
        /// List of confidentiality codes used in the query. Documents whose confidentiality code matches any value in this list should
        /// be returned in the query response.
        /// </summary>
        public List<string> DocumentEntryConfidentialityCode { get; set; }

        /// <summary>
        /// List of confidentiality schemes to be used in the query.  Documents whose confidentiality code scheme matches any value in this list
        /// should be returned in the query response.  Confidentiality code and code scheme identify a 1-1 relationship, meaning they uniquely identify
        /// the value from the source.
        /// </summary>
        public List<string> DocumentEntryConfidentialityCodeScheme { get; set; }

        /// <summary>
        /// List of format codes to be used in the query.  Documents whose format code matches any value in this list should be returned in the 
        /// query response 
        /// </summary>
        public List<string> DocumentEntryFormatCode { get; set; }

        /// <summary>
        /// List of document author person to be used in the source.  Documents whose author name match the name values in this list should be returned in the query 
        /// response.
        /// </summary>
        public List<string> DocumentEntryAuthorPerson { get; set; }

        /// <summary>
        /// List of document types to be returned in the query.  Documents whose document type matches any value in this list should be returned in the query 
        /// response.
        /// </summary>
        public List<string> DocumentEntryTypes { get; set; }

        #region Public Query Parameters

        /// <summary>
        /// Gets the EMPI portion of the patient id
        /// </summary>        
        public string Empi
        {
            // Needs at least three '^' segments, or PatientIdSegments throws. An empty patient id
            // returns null.
            get
            {
                if (!DocumentEntryPatientId.IsNullOrEmpty())
                {
                    return PatientIdSegments[0];
                }
                return null;
            }
        }

        /// <summary>
        /// Gets the PIDOID portion of the patient id.
        /// </summary>
        public string PidOid
        {
            // Needs at least four '^' segments. PatientIdSegments only checks for three, so a
            // three-segment id throws IndexOutOfRangeException here rather than
            // ApplicationException.
            get
            {
                if (DocumentEntryPatientId.IsNullOrEmpty())
                {
                    return null;
                }
                // Needs at least two '&' parts and returns the second. For "x^^^&1.2.3&ISO" the
                // first part is empty and the result is "1.2.3".
                var subsegments = PatientIdSegments[3].Split(new[] {'&'});
                if (subsegments.Length < 2)
                {
                    throw new ApplicationException(
                        "Invalid DocumentEntryPatientId : {0}".FormatString(DocumentEntryPatientId));
                }
                return subsegments[1];
            }
        }

        /// <summary>
        /// This takes the PID and parses out the three "segments", talked about in the Interoperaility standard
        /// 20110623 HealthcareIT-TF2.pdf (October 2007) section 3.18.4.1.2.3.1
        /// </summary>                
        private string[] PatientIdSegments
        {
            // Splits again on every read. A null id throws NullReferenceException; fewer than
            // three segments throws ApplicationException.
            get
            {
                string[] segments = DocumentEntryPatientId.Split(new[] {'^'});
                if (segments.Length < 3)
                {
                    throw new ApplicationException(
                        "Invalid DocumentEntryPatientId : {0}".FormatString(DocumentEntryPatientId));
                }
                return segments;
            }
        }

        #endregion
    }
}
