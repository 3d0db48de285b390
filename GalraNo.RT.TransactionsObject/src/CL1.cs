using System;
using System.Runtime.InteropServices;
using System.Collections.Generic;
using System.Text;

namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// Contains the claim codes for a Claim Segments for CMS Forms.
    /// </summary>
    [ComVisible(true), ClassInterface(ClassInterfaceType.None), Serializable]
    public class CL1: X12Item, iCL1
    {
        /// <summary>
        /// These four codes start empty in both constructors, so a field never set is left out of
        /// XML.
        /// </summary>
        private string admissionTypeCode;
        private string admissionSourceCode;
        private string patientStatusCode;
        private string nursingHomeResidentialStatusCode;
        /// <summary>Constructs a new instance of the CL1 object.</summary>
        public CL1()
        {
            admissionTypeCode = string.Empty;
            admissionSourceCode = string.Empty;
            patientStatusCode = string.Empty;
            nursingHomeResidentialStatusCode = string.Empty;
        }

        /// <summary>
        /// Constructor when setting this in another object, eg submitter object is withing top level
        /// object, so you can pass the pointer to the parent transaction object
        /// /// </summary>
        /// <param name="rootParent"></param>
        public CL1(iX12item rootParent) : base(rootParent)
        {
            // The parent passed in is also kept in RootParent, alongside what the base constructor
            // receives.
            RootParent = rootParent;
            admissionTypeCode = string.Empty;
            admissionSourceCode = string.Empty;
            patientStatusCode = string.Empty;
            nursingHomeResidentialStatusCode = string.Empty;
        }
        /// <summary>
        /// Gets or sets The Admission Type Code.
        /// </summary>
        public string AdmissionTypeCode { get { return admissionTypeCode; } set { admissionTypeCode = value; } }

        /// <summary>
        /// Gets or sets The Admission Source Code.
        /// </summary>
        public string AdmissionSourceCode { get { return admissionSourceCode; } set { admissionSourceCode = value; } }

        /// <summary>
        /// Gets or sets The Patient Status Code.
        /// </summary>
        public string PatientStatusCode { get { return patientStatusCode; } set { patientStatusCode = value; } }

        /// <summary>
        /// Gets or sets The Nursing Home Residential Status Code.
        /// </summary>
        public string NursingHomeResidentialStatusCode { get { return nursingHomeResidentialStatusCode; } set { nursingHomeResidentialStatusCode = value; } }

        /// <summary>
        ///  Gets a XML Serialized object.
        /// </summary>
        public override string XML
        {
            // Each element is written only for a non-empty field. A fresh instance renders
            // "<CLAIM_CODES></CLAIM_CODES>".
            get
            {
                StringBuilder x = new StringBuilder("<CLAIM_CODES>");

                // The children appear in the order of these checks, so reordering them changes the
                // output order.
                if (!string.IsNullOrEmpty(admissionTypeCode))
                    x.AppendFormat("<{0}>{1}</{0}>", "ADMISSION_TYPE_CODE", admissionTypeCode);

                if (!string.IsNullOrEmpty(admissionSourceCode))
                    x.AppendFormat("<{0}>{1}</{0}>", "ADMISSION_SOURCE_CODE", admissionSourceCode);

                if (!string.IsNullOrEmpty(patientStatusCode))
                    x.AppendFormat("<{0}>{1}</{0}>", "PATIENT_STATUS_CODE", patientStatusCode);

                if (!string.IsNullOrEmpty(nursingHomeResidentialStatusCode))
                    x.AppendFormat("<{0}>{1}</{0}>", "NURSING_HOME_RESIDENTIAL_STATUS_CODE", nursingHomeResidentialStatusCode);

                x.Append("</CLAIM_CODES>");
                return x.ToString();
            }
        }

        /// <summary>
        /// Gets the data elements for this segment - used at runtime for reflection.
        /// </summary>
        public List<string> DataElements
        {
            get
            {
                // The list is built from this instance's properties on each read.
                return RetrieveProperties(this);
            }
        }
    }
}
