using System;

namespace GalraNo.GaldaRel.Contracts
{
    /// <summary>A patient's recall that is due: the person, the practice, the recall plan and its date.</summary>
    [Serializable]
    public class PatientRecall
    {
        public PatientRecall()
        {
            Id = PersonId = NXPracticeId = RecallPlan = string.Empty;
        }

        public string Id { get; set; }

        public string PersonId { get; set; }

        public string NXPracticeId { get; set; }

        public string RecallPlan { get; set; }

        public DateTime RecallDate { get; set; }
    }
}
