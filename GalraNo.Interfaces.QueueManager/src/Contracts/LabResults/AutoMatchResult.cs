using GalraNo.Interfaces.QueueManager.Contracts.IREM;

namespace GalraNo.Interfaces.QueueManager.Contracts.LabResults
{
    /// <summary>
    /// The outcome of matching a lab result's patient to the patient of its order: the rank of the criteria set that
    /// matched ("1", "2", ...; empty when none did) and the order's patient.
    /// </summary>
    public class AutoMatchResult
    {
        public AutoMatchResult(string matchLevel, Demographics patient)
        {
            MatchLevel = matchLevel;
            OrderPatient = patient;
        }

        public string MatchLevel { get; private set; }
        public Demographics OrderPatient { get; private set; }
    }
}
