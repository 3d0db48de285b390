using System;

namespace GalraNo.GaldaRel.Contracts
{
    /// <summary>Two person records of a practice merged into one: the person kept and the person dropped.</summary>
    [Serializable]
    public class MergedPatient
    {
        public MergedPatient()
        {
            Id = KeepPersonId = DropPersonId = NXPracticeId = string.Empty;
        }

        public string Id { get; set; }

        public string KeepPersonId { get; set; }

        public string DropPersonId { get; set; }

        public string NXPracticeId { get; set; }

        /// <summary>The portal practice under the name the merge handler gives it.</summary>
        [System.Xml.Serialization.XmlIgnore]
        public string NxPracticeId { get { return NXPracticeId; } set { NXPracticeId = value; } }

        public DateTime MergeDate { get; set; }
    }
}
