/*
 * Kinds of match applied to a record; NoMatch is declared first, so it has the value zero and is
 * the enum's default.
 */
namespace GalraNo.Interfaces.QueueManager.Matching
{
    public enum MatchType
    {
        NoMatch,
        AllergyMatch,
        AutoMatch,
        CategoryMatch,
        PersonMatch,
        LabOrderMatch,
        LabOrderedTestMatch,
        LabProviderMatch,
        LocationMatch,
        MedicationMatch,
        ProviderMatch,
        ExternalSystemMatch
    }
}
