namespace GalraNo.Hie.Gateway.PatientServices.BusinessObjects
{
    using System;
    using System.Collections.Generic;

    /// <summary>
    /// A patient as the patient services hand it between the gateway's contracts and the HL7 v2/v3 messages.
    /// </summary>
    public class PatientBo
    {
        public PatientBo()
        {
            NameInfo = new NameInfoBo();
            Phones = new List<PhoneBo>();
        }

        public string InternalId { get; set; }

        /// <summary>The id the patient had before a merge (the one the merge drops).</summary>
        public string InternalIdDropped { get; set; }

        public string ExternalId { get; set; }

        public NameInfoBo NameInfo { get; set; }

        public string Sex { get; set; }

        public DateTime Birthday { get; set; }

        public DateTime DateOfDeath { get; set; }

        public string DeceasedFlag { get; set; }

        public string Ssn { get; set; }

        public string MothersMaidenName { get; set; }

        public List<PhoneBo> Phones { get; set; }

        public AddressBo Address { get; set; }

        public List<CodeBo> Races { get; set; }

        public CodeBo Language { get; set; }

        public CodeBo MaritalStatus { get; set; }

        public CodeBo Ethnicity { get; set; }

        public CodeBo Religion { get; set; }

        public CodeBo Church { get; set; }

        /// <summary>The phone of the patient's practice, sent as the provider organization's phone.</summary>
        public string PracticePhone { get; set; }
    }
}
