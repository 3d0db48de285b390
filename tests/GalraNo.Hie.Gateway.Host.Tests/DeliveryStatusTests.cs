using System;
using System.Collections.Generic;
using GalraNo.Core.Logging;
using GalraNo.Hie.Gateway.Configuration;
using GalraNo.Hie.Gateway.Contracts.Configuration;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Hie.Gateway.GalraNoServices.BL;
using GalraNo.Hie.Gateway.GalraNoServices.Dao;
using Xunit;

namespace GalraNo.Hie.Gateway.Host.Tests
{
    public class DeliveryStatusTests
    {
        /// <summary>
        /// A delivery notice (Success) that arrives after the transaction was recorded as failed: the document status
        /// stays failed, and the referral of the order is left as it is, not shown as delivered.
        /// </summary>
        [Fact]
        public void ALateSuccessNoticeForAFailedTransactionLeavesTheReferralAlone()
        {
            var dao = new DeliveryDao { LatestStatus = MdnStatus.Failure.ToString() };
            var logic = new GalraNoServiceBusinessLogic(dao, new Resolver());

            logic.SetDeliveryHieSubSetStatus("seq-1", Guid.Empty, MdnStatus.Success, false, string.Empty, 1);

            Assert.Empty(dao.DocumentStatuses);
            Assert.Empty(dao.ReferralStatuses);
        }

        private class Resolver : IRhioConfigurationResolver
        {
            public Rhio DefaultRhioConfiguration { get { return null; } }
            public Rhio RhioConfiguration { get { return null; } }
            public ICoreLogger RhioLogger { get { return new NullLogWriterWrapper(); } }
            public ICoreLogger DefaultLogger { get { return new NullLogWriterWrapper(); } }
        }

        /// <summary>The delivery records of one order, as the gateway's database keeps them.</summary>
        private class DeliveryDao : IGalraNoServiceDao
        {
            public static readonly Guid OrderId = Guid.NewGuid();
            public string LatestStatus;
            public readonly List<string> DocumentStatuses = new List<string>();
            public readonly List<MdnStatus> ReferralStatuses = new List<MdnStatus>();

            public bool DoesLatestStatusExist(string sequenceId, string status) { return status == LatestStatus; }
            public void SetDeliveryHieDocumentStatus(string sequenceId, string status, string coments, int userId) { DocumentStatuses.Add(status); }
            public void SetDeliveryHieDocumentStatus(Guid packageId, string status, string coments, int userId) { DocumentStatuses.Add(status); }
            public Guid GetOrderIdForMsgPackage(Guid packageId) { return OrderId; }
            public Guid GetOrderIdForMsgPackage(string transactionId) { return OrderId; }
            public bool SetTemplateReferralStatus(Guid orderId, MdnStatus mdnStatus, string mdnStatusDesc, int userId) { ReferralStatuses.Add(mdnStatus); return true; }

            public void AuditHieTransaction(HieTransactionAuditBo bo) { throw new NotSupportedException(); }
            public Guid GetProviderIdForUser(int userId) { throw new NotSupportedException(); }
            public Guid GetProviderIdForNpi(string npi) { throw new NotSupportedException(); }
            public string GetDirectAddressForInboundProvider(string practiceId, Guid providerId, int externalSystemId) { throw new NotSupportedException(); }
            public string GetDirectAddressForOutboundProvider(Guid providerId, string externalPracticeId, int externalSystemId) { throw new NotSupportedException(); }
            public string GetDirectAddressForOutboundExternalPractice(string externalPracticeId, int externalSystemId) { throw new NotSupportedException(); }
            public bool SetTemplateReferralCrossReferenceId(int externalSystemId, Guid orderId, string externalId, string externalId2, int userId) { throw new NotSupportedException(); }
            public OutboundReferralRecipientInfoDto GetOutboundDetailsFromEmail(string emailId, int externalSystemId) { throw new NotSupportedException(); }
            public Guid CreateAndPackageMessageContentForSubmissionSet(string mdnSequenceId, string submissionSetId, Guid templateReferralId, int userId, Guid personId, string practiceId, string enterpriseId, Guid cqmProviderId) { throw new NotSupportedException(); }
            public string GetLatestDeliveryStatus(string sequenceId) { throw new NotSupportedException(); }
        }
    }
}
