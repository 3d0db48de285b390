/*
 * Gives LINQ to SQL access to consent rules, their detail rows, and the consent records that
 * HieConsentDao removes along with a rule.
 */
using System.Data.Linq;
using GalraNo.Hie.Gateway.Db;
using GalraNo.Hie.Gateway.Db.HieConsentRule;

namespace GalraNo.Hie.Gateway.AdminChannel.HieConsent
{
    public class HieConsentDataContext : DataContext
    {
        public Table<HieConsentRule> HieConsentRule;
        public Table<HieConsentRuleDetail> HieConsentRuleDetail;
        public Table<Db.HieConsentRule.HieConsent> HieConsents;

        public HieConsentDataContext(string connection) : base(connection)
        {
        }
    }
}
