using System.Data.Linq;
using System.Linq;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Hie.Gateway.Db;
using GalraNo.Hie.Gateway.Db.ReferralRecipient;

namespace GalraNo.Hie.Gateway.GalraNoServices.Dao
{
    public partial class GalraNoServiceDao
    {
        /// <summary>
        /// The provider and practice of the outbound referral whose recipient has this e-mail address in the
        /// external system; null where there is none.
        /// </summary>
        public OutboundReferralRecipientInfoDto GetOutboundDetailsFromEmail(string emailId, int externalSystemId)
        {
            using (var ctx = new DataContext(config.ConnectionString))
            {
                var match = ctx.GetTable<HieRecipient>()
                    .Join(ctx.GetTable<OutboundReferral>(), e => e.Id, e => e.HieRecipientId,
                        (email, outbound) => new { email, outbound })
                    .FirstOrDefault(h => h.email.Email == emailId && h.email.ExternalSystemId == externalSystemId);
                if (match == null)
                {
                    return null;
                }
                var provider = match.outbound.ProviderId.HasValue
                    ? ctx.GetTable<ProviderMaster>().SingleOrDefault(p => p.ProviderId == match.outbound.ProviderId.Value)
                    : null;
                var practice = ctx.GetTable<ExternalPractice>().SingleOrDefault(p => p.ExternalPracticeId == match.outbound.ExternalPracticeId);
                return new OutboundReferralRecipientInfoDto
                {
                    ProviderFirstName = provider == null ? null : provider.FirstName,
                    ProviderLastName = provider == null ? null : provider.LastName,
                    Practice = practice == null ? null : practice.PracticeName
                };
            }
        }
    }
}
