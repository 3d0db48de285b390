using System;
using System.Pegasus.Common;
using System.Runtime.InteropServices;
using System.Xml.Serialization;
using System.Collections.Generic;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Military Personnel Information ([Additional Information])
    /// 
    /// 1) This MPI segment provides details on a patient's military status.
    /// 2) This segment is used when the patient is in the military or has been in the military.  It provides the patient's military rank and the dates of service.
    /// 
    /// </summary>
    [Serializable()]
    [ComVisible(true)]
    [ClassInterface(ClassInterfaceType.None)]
    public class MPI : X12Item, iMPI
    {
        #region Private Properties

        private string informationStatusCode;
        private string employmentStatusCode;
        private string governmentServiceAffiliationCode;
        private string description;
        private string militaryServiceRankCode;
        private string dateTimePeriodFormatQualifier;
        private string dateTimePeriod;
        #endregion

        #region Constructor

        /// <summary>
        /// Every element starts as an empty string. This lets the XML getter skip unset elements,
        /// and it never has to handle null unless a caller assigns null.
        /// </summary>
        public MPI()
        {
            informationStatusCode = string.Empty;
            employmentStatusCode = string.Empty;
            governmentServiceAffiliationCode = string.Empty;
            description = string.Empty;
            militaryServiceRankCode = string.Empty;
            dateTimePeriodFormatQualifier = string.Empty;
            dateTimePeriod = string.Empty;
        }
        #endregion

        #region Public Properties

        /// <summary>
        /// Format: ID
        /// Min Length: 3
        /// Max Length: 3
        /// 
        /// Common United States Coding Values for Information Status
        /// 
        /// ID 1073   S   Code identifying the information status of the subscriber.
        /// </summary>
        public String InformationStatusCode
        {
            // The setter stores any string, including null or text outside the stated 3-character
            // length. A null value is treated like empty and omitted from the XML.
            get { return informationStatusCode; }
            set { informationStatusCode = value; }
        }

        /// <summary>
        /// Format: ID
        /// Min Length: 2
        /// Max Length: 2
        /// 
        /// Employment Status
        /// 
        /// ID 1280   R   The code identifying the employment status of the patient.
        /// </summary>
        public String EmploymentStatusCode
        {
            get { return employmentStatusCode; }
            set { employmentStatusCode = value; }
        }

        /// <summary>
        /// Format: ID
        /// Min Length: 3
        /// Max Length: 3
        /// 
        /// Government Service Affiliation Code
        /// 
        /// ID 1266   R/M *   Code identifying government service affiliations.
        /// </summary>
        public String GovernmentServiceAffiliationCode
        {
            get { return governmentServiceAffiliationCode; }
            set { governmentServiceAffiliationCode = value; }
        }

        /// <summary>
        /// Format: AN
        /// Min Length: 1
        /// Max Length: 80
        /// 
        /// Description
        /// 
        /// ID 352   R/M *   A free-form description to clarify the related data elements and their content.
        /// </summary>
        public String Description
        {
            get { return description; }
            set { description = value; }
        }

        /// <summary>
        /// Format: AN
        /// Min Length: 1
        /// Max Length: 30
        /// 
        /// Military Service Rank
        /// 
        /// ID 1264   R/M *   The code identifying the military rank of the patient.
        /// </summary>
        public String MilitaryServiceRankCode
        {
            get { return militaryServiceRankCode; }
            set { militaryServiceRankCode = value; }
        }

        /// <summary>
        /// Format: ID
        /// Min Length: 3
        /// Max Length: 3
        /// 
        /// Liked to code values in data element 1251.
        /// </summary>
        public String DateTimePeriodFormatQualifier
        {
            // The format qualifier and DateTimePeriod are stored and emitted independently.
            // Nothing here requires both to be set together.
            get { return dateTimePeriodFormatQualifier; }
            set { dateTimePeriodFormatQualifier = value; }
        }

        /// <summary>
        /// Format: AN
        /// Min Length: 1
        /// Max Length: 35
        /// 
        /// Date Time Period
        /// 
        /// ID 1250   R   Expression of a date, or range of dates
        /// </summary>
        public String DateTimePeriod
        {
            get { return dateTimePeriod; }
            set { dateTimePeriod = value; }
        }
        /// <summary>
        /// Builds the xml for this object
        /// </summary>
        public override string XML
        {
            // Emits the military-status children in a fixed order: information status, employment
            // status, affiliation, description, rank, date qualifier, then date period. Reordering
            // these statements changes the element order in the output.
            get
            {
                //start XML string and add main node for group
                StringBuilder xml = new StringBuilder("<MILITARY_PERSONNEL_INFORMATION>");
                //add data elements and extended properties
                if (!String.IsNullOrEmpty(informationStatusCode))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "INFORMATION_STATUS_CODE", informationStatusCode);
                }
                if (!String.IsNullOrEmpty(employmentStatusCode))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "EMPLOYMENT_STATUS_CODE", employmentStatusCode);
                }
                if (!String.IsNullOrEmpty(governmentServiceAffiliationCode))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "GOVERNMENT_SERVICE_AFFILIATION_CODE", governmentServiceAffiliationCode);
                }
                if (!String.IsNullOrEmpty(description))
                {
                    // Description is free text of up to 80 characters and is copied into the
                    // element without escaping.
                    xml.AppendFormat("<{0}>{1}</{0}>", "DESCRIPTION", description);
                }
                if (!String.IsNullOrEmpty(militaryServiceRankCode))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "MILITARY_SERVICE_RANK_CODE", militaryServiceRankCode);
                }
                if (!String.IsNullOrEmpty(dateTimePeriodFormatQualifier))
                {
                    xml.AppendFormat("<{0}>{1}</{0}>", "DATE_TIME_PERIOD_FORMAT_QUALIFIER", dateTimePeriodFormatQualifier);
                }
                if (!String.IsNullOrEmpty(dateTimePeriod))
                {
                    // The date period is written as the raw string. No date parsing or format
                    // check happens here.
                    xml.AppendFormat("<{0}>{1}</{0}>", "DATE_TIME_PERIOD", dateTimePeriod);
                }
                //close main note
                xml.Append("</MILITARY_PERSONNEL_INFORMATION>");


                // When every field is empty, the result is only the opening and closing wrapper
                // tags.
                return xml.ToString();
            }
        }

        public List<string> DataElements
        {
            // Delegates to the base-class helper each time it is read.
            get { return RetrieveProperties(this); }
        }
        # endregion
    }
}
