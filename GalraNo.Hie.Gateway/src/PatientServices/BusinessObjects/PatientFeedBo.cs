namespace GalraNo.Hie.Gateway.PatientServices
{
    using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;

    /// <summary>A patient identity feed (add, update or merge): the patient and the id of the message that carries it.</summary>
    public class PatientFeedBo
    {
        public PatientBo Patient { get; set; }

        public string MessageId { get; set; }
    }
}
