using System;

namespace GalraNo.GaldaRel.Contracts
{
    /// <summary>A document of the provider approval queue (PAQ) that is to go to the patient's portal chart.</summary>
    [Serializable]
    public class PAQDocument
    {
        public PAQDocument()
        {
            DocumentId = NXPracticeId = PersonId = string.Empty;
        }

        public string DocumentId { get; set; }

        public string NXPracticeId { get; set; }

        public string PersonId { get; set; }
    }
}
