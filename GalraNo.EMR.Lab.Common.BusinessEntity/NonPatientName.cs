namespace GalraNo.EMR.Lab.Common.BusinessEntity
{
    /// <summary>The name of a person who is not the patient (parent, provider).</summary>
    public class NonPatientName
    {
        public NonPatientName()
        {
            LastName = string.Empty;
            FirstName = string.Empty;
            MiddleName = string.Empty;
            Suffix = string.Empty;
            Prefix = string.Empty;
            Degree = string.Empty;
        }

        public string LastName { get; set; }
        public string FirstName { get; set; }
        public string MiddleName { get; set; }
        public string Suffix { get; set; }
        public string Prefix { get; set; }
        public string Degree { get; set; }

        public bool IsEmpty()
        {
            return string.IsNullOrEmpty(LastName) && string.IsNullOrEmpty(FirstName) && string.IsNullOrEmpty(MiddleName)
                && string.IsNullOrEmpty(Suffix) && string.IsNullOrEmpty(Prefix) && string.IsNullOrEmpty(Degree);
        }
    }
}
