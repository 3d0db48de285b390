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
    }

    public class EnterprisePref
    {
    }

    public class HieSubmissionSet
    {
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
        public DateTime ModifyTimestamp { get; set; }
        public int ModifiedBy { get; set; }
        public int CcdIndicator { get; set; }
    }

}
