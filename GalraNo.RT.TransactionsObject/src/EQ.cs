using System;
using System.Text;
using System.Collections.Generic;
using System.Runtime.InteropServices;


namespace GalraNo.RT.TransactionsObject
{
    /// <summary>
    /// This class holds the eligibility or benefit inquiry segment. It has three strings and two
    /// composites, C003 and C004.
    /// </summary>
    [Serializable]
    [ClassInterface(ClassInterfaceType.None)]
    [ComVisible(true)]
    public class EQ : X12Item , iEQ
    {
      /// <summary>
      /// Code identifying the type of service
      /// </summary>
        private string serviceTypeCode;

        /// <summary>
        /// To identify a licensed product or a procedure by its code.
        /// </summary>
        private C003 compositeMedicalProcedureIdentifier;

        /// <summary>
        /// Diagnosis code pointer and ICD indicator
        /// </summary>
        private C004 compositeDiagnosisCodePointer;

        /// <summary>
        /// Code representing the type of level of coverage
        /// </summary>
        private string coverageLevelCode;

        /// <summary>
        /// Code identifying the type of insurance
        /// </summary>
        private string insuranceTypeCode;

        /// <summary>
        /// Both composites start as empty instances so the XML getter can read them directly.
        /// Neither may later be set to null.
        /// </summary>
        public EQ()
        {
            serviceTypeCode = string.Empty;
            compositeMedicalProcedureIdentifier = new C003();
            compositeDiagnosisCodePointer = new C004();
            coverageLevelCode = string.Empty;
            insuranceTypeCode = string.Empty;

        }

        /// <summary>
        /// Code identifying the type of service
        /// </summary>
        public string ServiceTypeCode
        {
            get { return serviceTypeCode; }
            set { serviceTypeCode = value; }
        }

        /// <summary>
        /// To identify a licensed product or a procedure by its code.
        /// </summary>
        public C003 CompositeMedicalProcedureIdentifier
        {
            get { return compositeMedicalProcedureIdentifier; }
            set {compositeMedicalProcedureIdentifier = value;}
        }

        /// <summary>
        /// Diagnosis code pointer and ICD indicator
        /// </summary>
        public C004 CompositeDiagnosisCodePointer
        {
            get {return compositeDiagnosisCodePointer;}
            set {compositeDiagnosisCodePointer = value;}
        }

        /// <summary>
        /// Code representing the type of level of coverage
        /// </summary>
        public string CoverageLevelCode
        {
            get { return coverageLevelCode; }
            set {coverageLevelCode = value;}
        }

        /// <summary>
        /// Code identifying the type of insurance
        /// </summary>
        public string InsuranceTypeCode
        {
            get { return insuranceTypeCode; }
            set { insuranceTypeCode = value;}
        }

        /// <summary>
        /// Elements are written in fixed order: service type, procedure composite, diagnosis
        /// pointer composite, coverage level, insurance type. Each is written only when non-empty.
        /// Composite XML is embedded unescaped inside its wrapper tag.
        /// </summary>
        public override string XML
        {
            get
            {
                StringBuilder builder = new StringBuilder("<ELIGIBILITY_OR_BENEFIT_INQUIRY>");
                if (!string.IsNullOrEmpty(serviceTypeCode))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "SERVICE_TYPE_CODE", serviceTypeCode);
                }
                if (!string.IsNullOrEmpty(compositeMedicalProcedureIdentifier.XML))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "COMPOSITE_MEDICAL_PROCEDURE_IDENTIFIER", compositeMedicalProcedureIdentifier.XML);
                }
                // The composite is skipped entirely when its XML is empty, so an untouched C004
                // adds nothing.
                if (!string.IsNullOrEmpty(compositeDiagnosisCodePointer.XML))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "COMPOSITE_DIAGNOSIS_CODE_POINTER", compositeDiagnosisCodePointer.XML);
                }
                if (!string.IsNullOrEmpty(coverageLevelCode))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "COVERAGE_LEVEL_CODE", coverageLevelCode);
                }
                if (!string.IsNullOrEmpty(insuranceTypeCode))
                {
                    builder.AppendFormat("<{0}>{1}</{0}>", "INSURANCE_TYPE_CODE", insuranceTypeCode);
                }

                builder.Append("</ELIGIBILITY_OR_BENEFIT_INQUIRY>");
                return builder.ToString();
            }
        }

        /// <summary>
        /// The element list is built from this instance's properties on every read.
        /// </summary>
        public System.Collections.Generic.List<string> DataElements
        {
            get
            {
                return RetrieveProperties(this);
            }
        }
    }
}
