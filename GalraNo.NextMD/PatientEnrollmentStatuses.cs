namespace GalraNo.GaldaRel.Practice
{
    /// <summary>Where a patient's portal enrollment stands (no source gives the values: only uniqueness matters).</summary>
    public enum PatientEnrollmentStatuses
    {
        NoEnrollmentInitiated,
        InProgress,
        AwaitingClaim,
        Enrolled,
        Active,
        Declined,
        Discontinued
    }
}
