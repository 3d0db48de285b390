namespace GalraNo.Hie.Gateway.PatientServices.BusinessObjects
{
    using GalraNo.Hie.Core.Extensions;

    /// <summary>What the patient identity source answered: an error (if any), the query and the message, and its HL7 ack.</summary>
    public class PatientServiceAckBo
    {
        public PatientServiceAckBo()
        {
        }

        public PatientServiceAckBo(string errorMessage)
        {
            ErrorMessage = errorMessage;
        }

        public string ErrorMessage { get; set; }

        public string QueryMessage { get; set; }

        public string Message { get; set; }

        public Hl7AckBo Hl7Ack { get; set; }

        public bool HasErrors
        {
            get { return !ErrorMessage.IsNullOrEmpty(); }
        }
    }
}
