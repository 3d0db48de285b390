namespace GalraNo.Hie.Gateway.PatientServices.BusinessObjects
{
    /// <summary>A patient identifier cross-reference query (PIX).</summary>
    public class PixBo
    {
        public PixBo()
        {
            PatientFilter = new PatientFilterBo();
        }

        public PatientFilterBo PatientFilter { get; set; }

        public string MessageId { get; set; }
    }
}
