/*
 * Maps enum member names to short code strings: each table builds its keys from an enum's
 * ToString() names and inherits the case-insensitive, trimmed lookup of LANTETOHashTable. Callers
 * pass a member's name and get its code back; the enums' numeric values play no part in the
 * tables.
 */
namespace GalraNo.LanteTo
{
    internal sealed class PayerEntityIdentifierCodes : LANTETOHashTable
    {
        /// <summary>
        /// Only the member names reach the table, so renaming a member changes its key, and a
        /// caller passing the old name as a string no longer matches.
        /// </summary>
        public enum ePayerEntityIdentifierCode
        {
            ePayer_Third_Party_Administrator = 1,
            ePayer_Employer = 2, 
            ePayer_Gateway_Provider = 3, 
            ePayer_Plan_Sponsor = 4, 
            ePayer = 5 
        }


        /// <summary>
        /// Keys are stored upper-cased, so
        /// this[ePayerEntityIdentifierCode.ePayer_Employer.ToString()] looks up "EPAYER_EMPLOYER"
        /// and returns "36"; unlike the two tables below, this array defines no empty-key default.
        /// </summary>
        private static string[] Values = new string[]
        {
            ePayerEntityIdentifierCode.ePayer_Third_Party_Administrator.ToString(), "2B",
            ePayerEntityIdentifierCode.ePayer_Employer.ToString(), "36", 
            ePayerEntityIdentifierCode.ePayer_Gateway_Provider.ToString(), "GP",
            ePayerEntityIdentifierCode.ePayer_Plan_Sponsor.ToString(), "P5",
            ePayerEntityIdentifierCode.ePayer.ToString(), "PR" 
        };

        public PayerEntityIdentifierCodes() : base(Values)
        {
        }
    }

    internal sealed class InsuranceTypeCodes : LANTETOHashTable
    {
        public enum eEligibilityInsuranceTypeCode
        {
             Auto_Insurance_Policy = 1,
             Commercial = 2,
             COBRA = 3,
             Group_Policy = 4,
             HMO = 5,
             Individual_Policy = 6,
             Other = 7,
             PPO = 8,
             Pos = 9,
             Supplemental_Policy = 10,
             Workers_Compensation = 11
        }


        /// <summary>
        /// The trailing empty pair makes any unlisted name, e.g. "Dental", return an empty string,
        /// while "hmo" still finds the HMO key and returns "HM".
        /// </summary>
        private static string[] Values = new string[]
        {
            eEligibilityInsuranceTypeCode.Auto_Insurance_Policy.ToString(), "AP",
             eEligibilityInsuranceTypeCode.Commercial.ToString(), "C1",
             eEligibilityInsuranceTypeCode.COBRA.ToString(), "CO",
             eEligibilityInsuranceTypeCode.Group_Policy.ToString(), "GP",
            eEligibilityInsuranceTypeCode.HMO.ToString(), "HM",
            eEligibilityInsuranceTypeCode.Individual_Policy.ToString(), "IP",
            eEligibilityInsuranceTypeCode.Other.ToString(), "OT",
            eEligibilityInsuranceTypeCode.PPO.ToString(), "PR",
            eEligibilityInsuranceTypeCode.Pos.ToString(), "PS",
            eEligibilityInsuranceTypeCode.Supplemental_Policy.ToString(), "SP",
            eEligibilityInsuranceTypeCode.Workers_Compensation.ToString(), "WC",
             string.Empty, string.Empty
        };

        /// <summary>
        /// Each new instance copies the shared static array into its own dictionary.
        /// </summary>
        public InsuranceTypeCodes()
            : base(Values)
        {
        }
    }

    internal sealed class EligibilityPayerIdentificationCodeQualifiers: LANTETOHashTable
    {
        public enum eEligibilityPayerIdentificationCodeQualifier
        {
            ePayer_Employers_Identification_Number =1,
            ePayer_Electronic_Transmitter_Identification_Number=2,
            ePayer_Federal_Taxpayers_Identification_Number=3,
            ePayer_National_Association_Of_Insurance_Commissioners_Identification=4,
            ePayer_Identification=5,
            ePayer_Health_Care_Financing_Administration_National_Plan_ID=6,
            ePayer_Health_Care_Financing_Administration_National_Provider_Identifier=7
        }


        /// <summary>
        /// Keys are the long member names upper-cased; as in InsuranceTypeCodes, the final empty
        /// pair returns an empty string for a name not listed.
        /// </summary>
        private static string[] Values = new string[]
        {
            eEligibilityPayerIdentificationCodeQualifier.ePayer_Employers_Identification_Number.ToString(), "24",
            eEligibilityPayerIdentificationCodeQualifier.ePayer_Electronic_Transmitter_Identification_Number.ToString(), "46",
            eEligibilityPayerIdentificationCodeQualifier.ePayer_Federal_Taxpayers_Identification_Number.ToString(),"FI",
            eEligibilityPayerIdentificationCodeQualifier.ePayer_National_Association_Of_Insurance_Commissioners_Identification.ToString(), "NI",
            eEligibilityPayerIdentificationCodeQualifier.ePayer_Identification.ToString(), "PI",
            eEligibilityPayerIdentificationCodeQualifier.ePayer_Health_Care_Financing_Administration_National_Plan_ID.ToString(), "XV",
            eEligibilityPayerIdentificationCodeQualifier.ePayer_Health_Care_Financing_Administration_National_Provider_Identifier.ToString(), "XX",
            
            string.Empty, string.Empty
        };

        public EligibilityPayerIdentificationCodeQualifiers()
            : base(Values)
        {
        }
    }
}
