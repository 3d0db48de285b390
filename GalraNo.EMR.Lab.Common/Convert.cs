using GalraNo.EMR.Lab.Common.BusinessEntity;
using GalraNo.EMR.Lab.Common.BusinessEntity.Orders;

namespace GalraNo.EMR.Lab.Common
{
    /// <summary>HL7 codes to the lab business entities' values.</summary>
    public static class Convert
    {
        /// <summary>HL7 table 0001: F, M, O, U (any case); any other code is NotSet.</summary>
        public static Sex ToSex(char code)
        {
            switch (char.ToUpperInvariant(code))
            {
                case 'F': return Sex.Female;
                case 'M': return Sex.Male;
                case 'O': return Sex.Other;
                case 'U': return Sex.Unknown;
                default: return Sex.NotSet;
            }
        }

        /// <summary>HL7 table 0002: S, M, D, W, A, P; anything else is Unknown.</summary>
        public static MaritalStatus ToMaritalStatus(string code)
        {
            switch ((code ?? string.Empty).Trim().ToUpperInvariant())
            {
                case "S": return MaritalStatus.Single;
                case "M": return MaritalStatus.Married;
                case "D": return MaritalStatus.Divorced;
                case "W": return MaritalStatus.Widowed;
                case "A": return MaritalStatus.Separated;
                case "P": return MaritalStatus.DomesticPartner;
                default: return MaritalStatus.Unknown;
            }
        }

        /// <summary>HL7 RXA-20: CP, RE, NA, PA; anything else (also empty) is Unknown.</summary>
        public static OrderedVaccineStatus ToOrderedVaccineStatus(string code)
        {
            switch ((code ?? string.Empty).Trim().ToUpperInvariant())
            {
                case "CP": return OrderedVaccineStatus.Complete;
                case "RE": return OrderedVaccineStatus.Refused;
                case "NA": return OrderedVaccineStatus.NotAdministered;
                case "PA": return OrderedVaccineStatus.PartiallyAdministered;
                default: return OrderedVaccineStatus.Unknown;
            }
        }
    }
}
