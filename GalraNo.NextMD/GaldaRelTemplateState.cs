namespace GalraNo.GaldaRel.Practice
{
    /// <summary>
    /// Where a patient's online template stands (the first four are the message handlers' (138); this is the
    /// only copy of the enum). The others are the screens'; no source gives their values, so they follow on.
    /// </summary>
    public enum GaldaRelTemplateState
    {
        NotSet = 0,
        Assigned,
        Completed,
        Deleted,
        Initial,
        Imported,
        Rejected,
        Revoked,
        Pending,
        Complete,
        eReviewedOnPaper
    }
}
