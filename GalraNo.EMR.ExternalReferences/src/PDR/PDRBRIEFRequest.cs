/*
 * Holds the inputs for one lookup: the drug identifiers, the term type that picks among them, the
 * display mode, and provider, practice and patient data. Several properties are filled later by
 * the manager rather than by the caller. SetTermCode copies the identifier matching TermType into
 * TermCode and has to run before a URL is built.
 */
using System;
using System.Globalization;
using GalraNo.EMR.Data.Medication;

namespace GalraNo.EMR.ExternalReferences.PDR
{
    public class PDRBRIEFRequest
    {
        #region constants

        public const string C_PARTNER_ID = "YOUR_PARTNER_ID";
        public const string C_LICENSE_KEY = "YOUR_LICENSE_KEY";
        public const string C_APP_ID = "YOUR_APP_ID";
        public const string C_APP_HUB_ID_POPUP = "YOUR_APP_HUB_ID_POPUP";
        public const string C_APP_HUB_ID_INLINE = "YOUR_APP_HUB_ID_INLINE";

        #endregion constants

        #region properties

        public MedicationData Medication { get; set; }
        /// <summary>
        /// Chooses which of Ndc, MedId, GcnSeqno or HiclSeqno becomes TermCode. The term type also
        /// appears as a path segment of the lookup URL.
        /// </summary>
        public PDRBRIEFFDBTermType TermType { get; set; }
        public string TermCode { get; set; }
        public string Ndc { get; set; }
        public string MedId { get; set; }
        public int GcnSeqno { get; set; }
        public int HiclSeqno { get; set; }
        public PDRBRIEFMode Mode { get; set; }
        /// <summary>
        /// The manager combines this with the practice name, URL-encodes it and writes the result
        /// back here.
        /// </summary>
        public string InstitutionId { get; set; }
        public string UserId { get; set; }
        public string NPI { get; set; }
        public string ProviderId { get; set; }
        public string EnterpriseId { get; set; }
        public string PracticeId { get; set; }
        public string LocationId { get; set; }
        public string PatientId { get; set; }
        //Practice Zip Code
        public string ZipCode { get; set; }
        public DateTime PatientDateOfBirth { get; set; }
        public PatientData.GENDER PatientGender { get; set; }
        public string LastPrescribeDate { get; set; }
        public string IsPrescriberFlag { get; set; }
        public string ProviderSpecialtyCode { get; set; }

        #endregion properties

        #region methods
        
        /// <summary>
        /// Throws for an unknown term type or an empty Ndc or MedId. The numeric ids always produce
        /// text, so a GcnSeqno of 0 gives "0" and passes the check.
        /// </summary>
        public void SetTermCode()
        {
            switch (TermType)
            {
                case PDRBRIEFFDBTermType.NDC:
                    TermCode = Ndc;
                    break;
                case PDRBRIEFFDBTermType.MEDID:
                    TermCode = MedId;
                    break;
                case PDRBRIEFFDBTermType.GCNSEQNO:
                    TermCode = GcnSeqno.ToString(CultureInfo.InvariantCulture);
                    break;
                case PDRBRIEFFDBTermType.HICLSEQNO:
                    TermCode = HiclSeqno.ToString(CultureInfo.InvariantCulture);
                    break;
                default:
                    TermCode = null;
                    break;
            }

            // Make sure term code is valid
            if (String.IsNullOrEmpty(TermCode))
                throw new Exception(string.Format("Term Code of type {0} is invalid", TermType));
        }

        #endregion methods
    }
}
