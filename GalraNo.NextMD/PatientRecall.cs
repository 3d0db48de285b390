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

        /// <summary>The portal practice, person and recall plan under the names the recall handler gives them.</summary>
        [System.Xml.Serialization.XmlIgnore]
        public string NxPracticeId { get { return NXPracticeId; } set { NXPracticeId = value; } }

        [System.Xml.Serialization.XmlIgnore]
        public string PersonID { get { return PersonId; } set { PersonId = value; } }

        [System.Xml.Serialization.XmlIgnore]
        public string RecallPlanId { get { return RecallPlan; } set { RecallPlan = value; } }

        public string PracticeID { get; set; }

        public string PracticeName { get; set; }

        public string FormID { get; set; }

        public string Subject { get; set; }

        /// <summary>The letter (RTF).</summary>
        public string Body { get; set; }

        public DateTime CreateTimeStamp { get; set; }

        public string CreateTimeStampTZ { get; set; }

        public DateTime? NotificationSendDate { get; set; }
    }
}
