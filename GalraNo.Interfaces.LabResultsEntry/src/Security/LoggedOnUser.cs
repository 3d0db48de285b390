namespace GalraNo.Interfaces.LabResultsEntry.Security
{
    using GalraNo.Interfaces.LabResultsEntry.Contracts;

    /// <summary>
    /// The user a caller (the holding tank, 146) opens lab results entry for: the three ids
    /// Globals.SetConnection reads.
    /// </summary>
    public sealed class LoggedOnUser : ILoggedOnUser
    {
        public LoggedOnUser(string userId, string enterpriseId, string practiceId)
        {
            UserID = userId;
            EnterpriseID = enterpriseId;
            PracticeID = practiceId;
        }

        public string UserID { get; private set; }
        public string EnterpriseID { get; private set; }
        public string PracticeID { get; private set; }
    }
}
