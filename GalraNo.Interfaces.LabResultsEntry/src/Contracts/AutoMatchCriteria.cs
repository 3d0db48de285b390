/*
 * Holds one auto-match rule: a name plus a set of bit flags saying which fields are matched, along
 * with the string tokens used to store each flag in configuration. Flags combine with |, and the &
 * operator and Contains test whether any of the given bits is set.
 */
namespace GalraNo.Interfaces.LabResultsEntry.Contracts
{
    public struct AutoMatchCriteria
    {
        #region "Private Members"
        private string m_Name;
        private AutoMatchCriterionTypes m_AMC;
        #endregion
        #region "Public static members
        /// <summary>
        /// Token text stored in the INI value for each flag; reading and writing compare these
        /// strings exactly.
        /// </summary>
        public static string MATCH_ORDER = "Order Number";
        public static string MATCH_PERSON = "Person Number";
        public static string MATCH_SSN = "Social Security Number";
        public static string MATCH_DOB = "Date of Birth";
        public static string MATCH_NAME = "Patient Name";
        public static string MATCH_PHONE = "Phone Number";
        /// <summary>
        /// Prefix for rule names, with a 1-based index appended to give MatchLevel1, MatchLevel2
        /// and so on.
        /// </summary>
        public static string DEFAULT_NAME = "MatchLevel";
        #endregion
        #region "Constructor"
        public AutoMatchCriteria(string Name, AutoMatchCriterionTypes amc)
        {
            m_Name = Name;
            m_AMC = amc;
        }
        #endregion
        #region "Public Properties"
        public string Name
        {
            get
            {
                return m_Name;
            }
            set
            {
                m_Name = value;
            }
        }
        public AutoMatchCriterionTypes Criteria
        {
            get
            {
                return m_AMC;
            }
            set
            {
                m_AMC = value;
            }
        }
        /// <summary>
        /// Each member is one distinct bit (1, 2, 4, 8, 16, 32), so every combination is a unique
        /// value.
        /// </summary>
        public enum AutoMatchCriterionTypes
        {
            MatchOrder = 1 << 0,
            MatchPerson = 1 << 1,
            MatchSSN = 1 << 2,
            MatchDOB = 1 << 3, 
            MatchName = 1 << 4,
            MatchPhone = 1 << 5
        }
        public bool IsValid
        {
            get
            {
                // Enum comparison is numeric, so any value above 1 passes: MatchPerson alone (2)
                // is valid while MatchOrder alone (1) is not.
                if ((m_Name.Length > 0) && (m_AMC > AutoMatchCriterionTypes.MatchOrder))
                    return true;
                else
                    return false;
            }
        }
        #endregion
        #region "Operator overrides"
        /// <summary>
        /// True when the criteria share at least one bit with the mask. Criteria 5 (Order|SSN) with
        /// MatchSSN gives 5 &amp; 4 = 4, so true; with MatchDOB it gives 0, so false.
        /// </summary>
        public static bool operator &(AutoMatchCriteria am1, AutoMatchCriterionTypes amc2)
        {
            int int1 = System.Convert.ToInt32(am1.m_AMC);
            int int2 = System.Convert.ToInt32(amc2);
            return System.Convert.ToBoolean(int1 & int2);
        }
        /// <summary>
        /// Equality ignores Name, so rules with the same flags are equal; SetAutoMatchPref relies
        /// on this to drop duplicates.
        /// </summary>
        public static bool operator ==(AutoMatchCriteria am1, AutoMatchCriteria am2)
        {
            return (am1.m_AMC == am2.m_AMC);
        }
        public static bool operator !=(AutoMatchCriteria am1, AutoMatchCriteria am2)
        {
            return ! (am1.m_AMC == am2.m_AMC);
        }
        public override bool Equals(object am)
        {
            return (this == (AutoMatchCriteria)am);
        }
        public override int GetHashCode()
        {
            return base.GetHashCode();
        }
        #endregion
        #region "Public Methods"
        public bool Contains(AutoMatchCriterionTypes type)
        {
            return (this & type);
        }
        #endregion
    }
}
