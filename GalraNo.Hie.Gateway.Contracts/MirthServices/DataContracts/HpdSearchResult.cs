using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.MirthServices.DataContracts
{
    /// <summary>Outcome code of a provider directory search; anything but Success is a failure.</summary>
    [DataContract]
    public enum ResultCode
    {
        [EnumMember] Success = 0
    }

    /// <summary>The provider directory search's reply: its result code and the server's message.</summary>
    [DataContract]
    public class HpdSearchResult
    {
        [DataMember]
        public ResultCode ResultCode { get; set; }

        [DataMember]
        public string ResultMsg { get; set; }
    }
}
