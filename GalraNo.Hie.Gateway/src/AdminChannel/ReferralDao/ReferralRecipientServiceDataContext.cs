/*
 * LINQ to SQL context over one connection string that exposes seven referral, provider, practice,
 * recipient and email-credential tables as public fields.
 */
using System.Data.Linq;
using GalraNo.Hie.Gateway.Db.ReferralRecipient;
using GalraNo.Hie.Gateway.Db;


namespace GalraNo.Hie.Gateway.AdminChannel.ReferralDao
{
    public class ReferralRecipientServiceDataContext : DataContext
    {
        public Table<EmailCredentials> EmailCredential;
        public Table<InboundReferral> InboundReferral;
        public Table<OutboundReferral> OutboundReferral;
        public Table<ProviderMaster> ProviderMaster;
        public Table<HieRecipient> HieRecipient;
        public Table<GalraNo.Hie.Gateway.Db.Practice> Practice;
        public Table<ExternalPractice> ExternalPractice;

        /// <summary>
        /// DataContext fills each public Table&lt;T&gt; field itself, so the constructor only
        /// passes the connection string on.
        /// </summary>
        public ReferralRecipientServiceDataContext(string connection) : base(connection) { }
    }
}
