namespace GalraNo.Hie.Gateway
{
    /// <summary>Values of the database's flag columns.</summary>
    public static class DhcDatabaseValues
    {
        /// <summary>delete_ind of a deleted row (live rows hold "N").</summary>
        public const string DELETE = "Y";
    }
}
