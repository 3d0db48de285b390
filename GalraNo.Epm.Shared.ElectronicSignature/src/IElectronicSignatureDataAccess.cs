namespace GalraNo.Epm.Shared.ElectronicSignature
{
    /// <summary>
    /// Database access for stored signatures and for looking up the patient tied to a visit.
    /// </summary>
    public interface IElectronicSignatureDataAccess
    {
        /// <summary>
        /// Create signatures blob type into database
        /// </summary>
        void WriteSignatureBlobToDatabase();

        /// <summary>
        /// Get patient name
        /// </summary>
        /// <param name="encounter_ID">The encounter ID.</param>
        /// <returns>Returns Patient name</returns>
        string GetPatientName(string encounter_ID);
    }
}
