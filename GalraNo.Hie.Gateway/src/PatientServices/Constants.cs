namespace GalraNo.Hie.Gateway.PatientServices
{
    public static class Constants
    {
        /// <summary>The assigning authority of US social security numbers (HL7 OID 2.16.840.1.113883.4.1).</summary>
        public const string SsnAssigningAuthorityOid = "2.16.840.1.113883.4.1";
    }
}
