using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Db.HieConsentRule
{
    public class HieConsent
    {
        public int RuleId { get; set; }
    }

    public class HieConsentRuleDetail
    {
        public Guid UniqId { get; set; }
        public int RuleId { get; set; }
        public int ModifiedBy { get; set; }
        public int CreatedBy { get; set; }
    }

}
