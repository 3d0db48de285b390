namespace GalraNo.EMR.BusinessLogic
{
    /// <summary>
    /// The texts of the drug-utilisation review findings (the part ships no .resx; written from their callers:
    /// {0}/{1} are the arguments DrugInteractionManager formats into them).
    /// </summary>
    internal static class Resources
    {
        internal static string DUR_DESC_CONTRAINDICATION { get { return "Drug-Condition Contraindication"; } }
        /// <summary>{0}: the diagnosis code.</summary>
        internal static string DUR_WARNING_CONTRAINDICATION { get { return "Contraindicated for {0}"; } }
        /// <summary>{0}: the contraindicated condition; {1}: the patient's diagnosis.</summary>
        internal static string DUR_WARNING_DETAIL_CONTRAINDICATION_ADDITIONAL { get { return "{0} (related to {1})"; } }
        /// <summary>{0}: the drug; {1}: the condition.</summary>
        internal static string DUR_WARNING_DETAIL_CONTRAINDICATION_SEV_1 { get { return "{0} is contraindicated: {1}"; } }
        internal static string DUR_WARNING_DETAIL_CONTRAINDICATION_SEV_2 { get { return "{0} should be used with caution: {1}"; } }
        internal static string DUR_WARNING_DETAIL_CONTRAINDICATION_DEFAULT { get { return "{0} may be contraindicated: {1}"; } }
    }
}
