namespace GalraNo.Hie.Gateway.PatientServices.BusinessObjects
{
    using System;

    /// <summary>What a PIX or PDQ query looks a patient up by.</summary>
    public class PatientFilterBo
    {
        public PatientFilterBo()
        {
            NameInfo = new NameInfoBo();
        }

        public NameInfoBo NameInfo { get; set; }

        public string Sex { get; set; }

        public DateTime Birthday { get; set; }

        public string Ssn { get; set; }

        public string ExternalPatientId { get; set; }

        public string InternalPatientId { get; set; }

        public AddressBo Address { get; set; }

        public string MothersMaidenName { get; set; }

        public string HomePhone { get; set; }

        public string SecondHomePhone { get; set; }

        public string WorkPhone { get; set; }

        public string WorkExtension { get; set; }

        public string MobilePhone { get; set; }

        public string EmailAddress { get; set; }
    }
}
