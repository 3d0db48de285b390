using System.Runtime.Serialization;

namespace GalraNo.iFX.Contract
{
    /// <summary>
    /// The session header of a call made in process: who calls (enterprise, practice, user), for which product and
    /// time zone, in which session. The test harness adds it to the outgoing message; a service reads it with
    /// Header&lt;InProcSessionHeader&gt;.Get().
    /// </summary>
    [DataContract(Namespace = "GalraNo.iFX.Contract", Name = "InProcSessionHeader")]
    public class InProcSessionHeader
    {
        [DataMember]
        public string EnterpriseId { get; set; }

        [DataMember]
        public string PracticeId { get; set; }

        [DataMember]
        public string UserId { get; set; }

        [DataMember]
        public string ProductId { get; set; }

        [DataMember]
        public string TimeZone { get; set; }

        [DataMember]
        public string SessionId { get; set; }
    }
}
