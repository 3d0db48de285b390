namespace GalraNo.Hie.Gateway.PatientServices.BusinessObjects
{
    /// <summary>A patient demographics query (PDQ).</summary>
    public class PdqBo
    {
        public PdqBo()
        {
            PatientFilter = new PatientFilterBo();
        }

        public PatientFilterBo PatientFilter { get; set; }

        public string MessageId { get; set; }
    }
}
