/// <summary>
/// Choices for settling a lab demographics conflict, or none needed.
/// </summary>
public enum LabDemographicsConflictAction
{
    NoConflict,
    Cancel,
    MatchPerson,
    MatchLabOrder
}
