using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Db
{
    public class Agent
    {
    }

    public class CodeTable
    {
    }

    public class CrrReportCode
    {
        public string Deleted { get; set; }
        public string ConceptName { get; set; }
        public string ConceptCode { get; set; }
        public string CodeSystemOid { get; set; }
        public string CodeSystemName { get; set; }
    }

    public class EnterprisePref
    {
        public string EnterpriseId { get; set; }
        public string EnterpriseChartInd { get; set; }
    }

    public class HieSubmissionSet
    {
        public Guid InternalId { get; set; }
        public DateTime Created { get; set; }
        public string EnterpriseId { get; set; }
        public string PracticeId { get; set; }
        public string ExternalId { get; set; }
    }

    public class IntrfOrderXref
    {
        public int CreatedBy { get; set; }
        public DateTime ModifyTimestamp { get; set; }
        public int ModifiedBy { get; set; }
        public string ExternalRecId2 { get; set; }
        public string ExternalRecId { get; set; }
        public Guid InternalRecId { get; set; }
        public int ExternalSystemId { get; set; }
    }

    public class MasterList
    {
    }

    public class MsgContent
    {
        public Guid PackageId { get; set; }
        public Guid MsgContentSourceId { get; set; }
        public DateTime CreationTime { get; set; }
        public string MsgContentSource { get; set; }
        public Guid MsgContentId { get; set; }
    }

    public class MsgPackage
    {
        public Guid ReferralId { get; set; }
        public Guid CqmProviderId { get; set; }
        public string EnterpriseId { get; set; }
        public string PracticeId { get; set; }
        public Guid PersonId { get; set; }
        public int ModifiedBy { get; set; }
        public DateTime CreationTime { get; set; }
        public int CreatedBy { get; set; }
        public Guid MsgPackageId { get; set; }
        public string MsgTransactionId { get; set; }
    }

    public class OrderTemplate
    {
        public string ActComments { get; set; }
        public Guid SeqNo { get; set; }
        public DateTime ModifyTimestamp { get; set; }
        public int ModifiedBy { get; set; }
        public int CcdIndicator { get; set; }
    }

}

namespace GalraNo.Hie.Gateway.Db
{
    /// <summary>LINQ to SQL context over the gateway's database (its tables read through GetTable).</summary>
    public class HieGatewayDatabaseDataContext : System.Data.Linq.DataContext
    {
        public HieGatewayDatabaseDataContext(string connection)
            : base(connection)
        {
        }
    }
}
