namespace GalraNo.Hie.Gateway.Proxy
{
    /// <summary>A patient query: the fields left empty do not narrow it.</summary>
    public class PatientFilter
    {
        public string LastName { get; set; }

        public string FirstName { get; set; }

        public string Sex { get; set; }

        /// <summary>The patient's id in the master patient index.</summary>
        public string ExternalPatientId { get; set; }

        /// <summary>The patient's id here (the person number).</summary>
        public string InternalPatientId { get; set; }
    }
}
