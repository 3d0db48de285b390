namespace GalraNo.Hie.Discrete.Model
{
    /// <summary>
    /// Code system ids (OIDs) that the parsers write into or test on coded values.
    /// </summary>
    public static class Constants
    {
        /// <summary>National Drug Code.</summary>
        public const string NdcOid = "2.16.840.1.113883.6.69";

        /// <summary>RxNorm.</summary>
        public const string RxNormOid = "2.16.840.1.113883.6.88";

        /// <summary>SNOMED CT.</summary>
        public const string SnomedCTOid = "2.16.840.1.113883.6.96";
    }
}
