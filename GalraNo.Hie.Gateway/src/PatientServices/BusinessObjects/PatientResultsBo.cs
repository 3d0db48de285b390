namespace GalraNo.Hie.Gateway.PatientServices.BusinessObjects
{
    /// <summary>The patients a PDQ query found, with the source's ack.</summary>
    public class PdqSupplierResultsBo
    {
        public PdqSupplierResultsBo()
        {
            Ack = new PatientServiceAckBo();
        }

        public PatientServiceAckBo Ack { get; set; }

        public PatientBo[] PatientCollection { get; set; }

        public string OriginalMessageControlId { get; set; }
    }

    /// <summary>The patient a PIX query found, with the source's ack.</summary>
    public class PixSupplierResultsBo
    {
        public PixSupplierResultsBo()
        {
            AckBo = new PatientServiceAckBo();
            Patient = new PatientBo();
        }

        public PatientServiceAckBo AckBo { get; set; }

        public PatientBo Patient { get; set; }

        public string OriginalMessageControlId { get; set; }
    }

    /// <summary>The answer to a patient feed: the source's ack and, where it sends one back, the patient.</summary>
    public class CreatePatientResultsBo
    {
        public CreatePatientResultsBo()
        {
            Ack = new PatientServiceAckBo();
        }

        public PatientServiceAckBo Ack { get; set; }

        public PatientBo PatientBo { get; set; }

        public string OriginalMessageControlId { get; set; }
    }
}
