namespace GalraNo.Hie.Gateway.BusinessObjects
{
    /// <summary>
    ///     The code business object to pass elsewhere.
    /// </summary>
    public class CodeBo
    {
        /// <summary>
        ///     The identifier for this code.
        /// </summary>
        public int Id { get; set; }

        /// <summary>
        ///     The display name of the code
        /// </summary>
        public string DisplayName { get; set; }

        /// <summary>
        ///     The code 'value'.
        /// </summary>
        public string Code { get; set; }

        /// <summary>
        ///     The coding system used, IE LOINC, SNOMED, ICD9, NDC
        /// </summary>
        public string CodingScheme { get; set; }

        /// <summary>
        /// returns an empty code business object.
        /// </summary>
        public static CodeBo Empty
        {
            // Each read builds a new instance, so changing one Empty result never affects another.
            get
            {
                // The strings are empty rather than null, so callers can use them without null
                // checks; an Id of 0 marks the empty code.
                return new CodeBo
                {
                    Id = 0,
                    Code = string.Empty,
                    CodingScheme = string.Empty,
                    DisplayName = string.Empty
                };
            }
        }
    }
}
