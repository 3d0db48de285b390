using System;
using System.Data;
using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.PHR
{
    /// <summary>A pending PHR request with the EMR enterprise and practice of its portal practice.</summary>
    [Serializable]
    public class PHRRequestExtended : PHRRequest
    {
        public PHRRequestExtended()
        { }

        public PHRRequestExtended(IDataReader reader)
            : base(reader)
        { }

        public string EnterpriseId { get; set; }

        /// <summary>The request alone, as it is sent and as the record generator reads it.</summary>
        public PHRRequest GetBase()
        {
            return new PHRRequest(NxPracticeId, PersonId, ProxyId)
            {
                Id = Id,
                Name = Name,
                Status = Status,
                LastErrorMessage = LastErrorMessage,
                RestrictionIndicator = RestrictionIndicator,
                CreateTimeStamp = CreateTimeStamp,
                ModifyTimeStamp = ModifyTimeStamp
            };
        }
    }
}
