using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts
{
    /// <summary>The logged-in user a gateway call is made for: enterprise, practice and user id.</summary>
    [DataContract]
    public class GatewayUserDetails
    {
        [DataMember] public string EnterpriseId { get; set; }
        [DataMember] public string PracticeId { get; set; }
        [DataMember] public int UserId { get; set; }
    }
}
