using System;
using System.Data.Linq;
using System.Linq;
using System.Text;
using GalraNo.Hie.Configuration.ConfigSections;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Hie.Gateway.Db;
using GalraNo.Hie.Gateway.Db.ReferralRecipient;
using GalraNo.Hie.Gateway.GalraNoServices.BL;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.Hie.Gateway.GalraNoServices.Dao
{
    /// <summary>
    ///     Wraps the Linq 2 Sql calls to the GalraNo Database.
    /// </summary>
    public partial class GalraNoServiceDao : IGalraNoServiceDao
    {
        #region member fields

        private readonly DbConfigSection config;

        /// <summary>
        /// Created on first use by TimeZoneDbHelperInstance and then reused for the life of this
        /// DAO; it stays null until a referral comment needs a timestamp.
        /// </summary>
        private TimeZoneDbHelper.Instance tzDbHelperInstance;

        #endregion

        #region c-tors

        /// <summary>
        ///     Constructor
        /// </summary>
        /// <param name="config"></param>
        public GalraNoServiceDao(DbConfigSection config)
        {
            this.config = config;
        }

        #endregion

        #region access methods

        /// <summary>
        /// Store audit of transactions in PM History table.
        /// </summary>
        /// <param name="bo"></param>
        public void AuditHieTransaction(HieTransactionAuditBo bo)
        {
            using (var ctx = new GalraNoServiceDataContext(config.ConnectionString))
            {
                // Save the data to the database.
                var record = new HieHistoryEntity
                {
                    SeqNo = bo.SeqNo,
                    Comments = bo.Comments,
                    Count = bo.Count,
                    PersonId = bo.PersonId,
                    Status = bo.Status,
                    Type = bo.Type,
                    CreatedBy = bo.CreatedBy,
                    ModifiedBy = bo.ModifiedBy
                };

                ctx.HieHistory.InsertOnSubmit(record);
                ctx.SubmitChanges();
            }
        }

        /// <summary>
        /// Get the providerId for the userId.
        /// </summary>
        /// <param name="userId"></param>
        /// <returns></returns>
        public Guid GetProviderIdForUser(int userId)
        {
            using (var ctx = new DataContext(config.ConnectionString))
            {
                // ProviderId is nullable on User, so both a missing user and a user with no
                // provider give Guid.Empty.
                return ctx.GetTable<User>()
                    .Where(user => user.UserId == userId)
                    .Select(user => user.ProviderId).SingleOrDefault() ?? Guid.Empty;
            }
        }

        /// <summary>
        /// Get the providerId for the npi from Provider Master.
        /// </summary>
        /// <param name="npi"></param>
        /// <returns></returns>
        public Guid GetProviderIdForNpi(string npi)
        {
            using (var ctx = new DataContext(config.ConnectionString))
            {
                // A missing NPI yields Guid.Empty from SingleOrDefault; more than one matching
                // provider throws.
                return ctx.GetTable<ProviderMaster>()
                    .Where(provider => provider.Npi == npi)
                    .Select(provider => provider.ProviderId).SingleOrDefault();
            }
        }

        /// <summary>
        /// Returns the direct email address, provided the following conditions are met:
        /// * the address was defined by the practice
        /// * the external system is active
        /// Otherwise, a null value is returned.
        /// </summary>
        /// <param name="practiceId"></param>
        /// <param name="providerId"></param>
        /// <param name="externalSystemId"></param>
        /// <returns></returns>
        public string GetDirectAddressForInboundProvider(string practiceId, Guid providerId, int externalSystemId)
        {
            const string RECIPIENT_TYPE_PROVIDER = "PROVIDER";
            // Only inbound referrals not flagged as deleted are considered; the outbound lookups
            // below apply no deleted filter.
            const string DELETED_INDICATOR_NO = "N";

            using (var ctx = new DataContext(config.ConnectionString))
            {
                // SingleOrDefault gives null when no address matches and throws when the join
                // yields more than one row, so each practice, provider and external system should
                // map to at most one active provider recipient.
                return ctx.GetTable<HieRecipient>()
                    .Join(ctx.GetTable<InboundReferral>(), e => e.Id, e => e.HieRecipientId,
                        (email, inbound) => new { email, inbound })
                    .Where(h => h.inbound.ProviderId == providerId && h.inbound.PracticeId == practiceId
                                && h.email.ExternalSystemId == externalSystemId
                                && h.email.RecipientType == RECIPIENT_TYPE_PROVIDER
                                && h.inbound.DeleteIndicator == DELETED_INDICATOR_NO)
                    .Select(h => h.email.Email)
                    .SingleOrDefault();
            }
        }

        /// <summary>
        /// Returns the direct email address, provided the following conditions are met:
        /// * the matching provider address was defined for the matching external practice
        /// * the external system is active.
        /// Otherwise, a null value is returned.
        /// </summary>
        /// <param name="providerId"></param>
        /// <param name="externalPracticeId"></param>
        /// <param name="externalSystemId"></param>
        /// <returns></returns>
        public string GetDirectAddressForOutboundProvider(Guid providerId, string externalPracticeId, int externalSystemId)
        {
            const string RECIPIENT_TYPE_PROVIDER = "PROVIDER";

            using (var ctx = new DataContext(config.ConnectionString))
            {
                return ctx.GetTable<HieRecipient>()
                    .Join(ctx.GetTable<OutboundReferral>(), e => e.Id, e => e.HieRecipientId,
                        (email, outbound) => new { email, outbound })
                    .Where(h => h.outbound.ProviderId == providerId && h.outbound.ExternalPracticeId == externalPracticeId
                                && h.email.ExternalSystemId == externalSystemId
                                && h.email.RecipientType == RECIPIENT_TYPE_PROVIDER)
                    .Select(h => h.email.Email)
                    .SingleOrDefault();
            }
        }

        /// <summary>
        /// Returns the practice as the recipient email address, provided the following conditions are met:
        /// * the matching external practice matches
        /// * the external system is active.
        /// Otherwise, a null value is returned.
        /// </summary>
        /// <param name="externalPracticeId"></param>
        /// <param name="externalSystemId"></param>
        /// <returns></returns>
        public string GetDirectAddressForOutboundExternalPractice(string externalPracticeId, int externalSystemId)
        {
            const string RECIPIENT_TYPE_PRACTICE = "PRACTICE";

            using (var ctx = new DataContext(config.ConnectionString))
            {
                // Matches on the external practice alone, without a provider, and takes only
                // PRACTICE recipients; several outbound referrals for the same practice and system
                // sharing one recipient would still produce multiple rows and make SingleOrDefault
                // throw.
                return ctx.GetTable<HieRecipient>()
                    .Join(ctx.GetTable<OutboundReferral>(), e => e.Id, e => e.HieRecipientId,
                        (email, outbound) => new { email, outbound })
                    .Where(h => h.outbound.ExternalPracticeId == externalPracticeId
                                && h.email.ExternalSystemId == externalSystemId
                                && h.email.RecipientType == RECIPIENT_TYPE_PRACTICE)
                    .Select(h => h.email.Email)
                    .SingleOrDefault();
            }
        }


        /// <summary>
        /// Search for an existing template referral cross-reference and either save it or create a new one.
        /// </summary>
        /// <param name="externalSystemId"></param>
        /// <param name="orderId"></param>
        /// <param name="externalId"></param>
        /// <param name="externalId2"></param>
        /// <param name="userId"></param>
        /// <returns>true if the cross-reference already existed, false otherwise.</returns>
        public bool SetTemplateReferralCrossReferenceId(int externalSystemId, Guid orderId, string externalId, string externalId2, int userId)
        {
            using (var ctx = new GalraNoServiceDataContext(config.ConnectionString))
            {
                // Attempt to read an existing xref record.
                var records = ctx.GetTable<IntrfOrderXref>()
                    .Where(record => record.ExternalSystemId == externalSystemId && record.InternalRecId == orderId);
                // Any and Single are separate queries, so a row inserted by another caller between
                // them or a second row for the same key makes Single throw; the pair
                // (ExternalSystemId, InternalRecId) is treated as unique.
                bool xrefExists = records.Any();

                // Edit or create a new record...
                if (xrefExists)
                {
                    IntrfOrderXref record = records.Single();
                    record.ExternalRecId = externalId;
                    record.ExternalRecId2 = externalId2;
                    record.ModifiedBy = userId;
                    // Timestamps here and in the other writes use the server's local clock, not
                    // UTC.
                    record.ModifyTimestamp = DateTime.Now;
                }
                else
                {
                    var record = new IntrfOrderXref
                    {
                        ExternalSystemId = externalSystemId,
                        InternalRecId = orderId,
                        ExternalRecId = externalId,
                        ExternalRecId2 = externalId2,
                        CreatedBy = userId,
                        ModifiedBy = userId,
                        ModifyTimestamp = DateTime.Now
                    };

                    ctx.IntrfOrderXref.InsertOnSubmit(record);
                }

                // Save the data to the database.
                ctx.SubmitChanges();

                // The return value reports whether the row existed before the call, not whether
                // the save succeeded; a failed SubmitChanges throws instead.
                return xrefExists;
            }
        }

        /// <summary>
        /// Add the mdn status to the status comments for the referral. Append to any existing comment.
        /// Update the CCD indicator as follows:
        /// * sent, viewed or processed: update the CCD indicator to ready to view; unread.
        /// * rejected: reset the CCD indicator.
        /// </summary>
        /// <param name="orderId"></param>
        /// <param name="mdnStatus"></param>
        /// <param name="mdnStatusDesc"></param>
        /// <param name="userId"></param>
        public bool SetTemplateReferralStatus(Guid orderId, MdnStatus mdnStatus, string mdnStatusDesc, int userId)
        {
            bool refFound = false;

            using (var ctx = new GalraNoServiceDataContext(config.ConnectionString))
            {
                var records = ctx.GetTable<OrderTemplate>()
                    .Where(record => record.SeqNo == orderId);

                if (records.Any())
                {
                    // Single throws if more than one template shares this SeqNo, so SeqNo is
                    // expected to be unique; Any followed by Single costs two round trips.
                    OrderTemplate record = records.Single();

                    // Update the CCD indicator only for the known statuses.
                    switch (mdnStatus)
                    {
                        case MdnStatus.SentSuccessfully:
                        case MdnStatus.ViewedSuccessfully:
                        case MdnStatus.ProcessedSuccessfully:
                            // Sent, viewed and processed set the indicator to 1 and Rejected sets
                            // it to 0; any other status leaves it as it was, although the comment,
                            // modifier and timestamp are still updated.
                            record.CcdIndicator = 1;
                            break;
                        case MdnStatus.Rejected:
                            record.CcdIndicator = 0;
                            break;
                    }

                    // Update the comments and the Modified By.
                    record.ActComments = FormatReferralComment(record.ActComments, mdnStatus, mdnStatusDesc);
                    record.ModifiedBy = userId;
                    record.ModifyTimestamp = DateTime.Now;

                    ctx.SubmitChanges();
                    refFound = true;
                }
            }

            return refFound;
        }

        /// <summary>
        /// Appends the mdn status comments to the order comments.
        /// 1. The mdn status comments are prefixed with the date, time and time zone abbreviation.
        /// 2. Nothing is added for the "sent" status or an empty status description.
        /// 3. Nothing is added for the "rejected" status once the order comments exceed the maximum length.
        /// </summary>
        /// <param name="orderComments"></param>
        /// <param name="mdnStatus"></param>
        /// <param name="mdnStatusDesc"></param>
        /// <returns></returns>
        string FormatReferralComment(string orderComments, MdnStatus mdnStatus, string mdnStatusDesc)
        {
            const int REFERRAL_COMMENT_MAX_LENGTH = 1000;

            if (orderComments == null)
            {
                orderComments = string.Empty;
            }

            // Cap record size to 1000 characters.
            if (mdnStatus == MdnStatus.Rejected
                && orderComments.Length > REFERRAL_COMMENT_MAX_LENGTH)
            {
                // The length cap is checked only for Rejected, so other statuses keep appending
                // past 1000 characters; a rejected note is dropped once the existing text is
                // already 1001 characters or more, and the text is returned unchanged.
                return orderComments;
            }

            // Start a new status.
            var result = new StringBuilder(orderComments);

            // Append to any prior status.
            if (mdnStatus != MdnStatus.SentSuccessfully
                && !string.IsNullOrEmpty(mdnStatusDesc))
            {
                // Structure the new status comments with a header, date-time and status.
                // For example: ** 03/13/2015 05:06 PM CDT: Rejected: Something went wrong.

                if (result.Length > 0)
                {
                    // A line break is added only when prior comments exist, so the first note does
                    // not start with an empty line.
                    result.AppendLine();
                }

                result.AppendFormat("** {0}: {1}", GetFormattedDateTimeString(), mdnStatusDesc);
            }

            return result.ToString();
        }

        /// <summary>
        /// Format the current universal time to a standard format using the local time zone.
        /// The format is: date entered, time entered and time zone (e.g. 01/20/2015 03:33 PM CST). 
        /// </summary>
        /// <returns></returns>
        string GetFormattedDateTimeString()
        {
            // Format universal date and time using SignOn's local time zone.

            string tzShortName = string.Empty;
            DateTime dateTimeConverted = DateTime.MinValue;

            var instance = TimeZoneDbHelperInstance;
            // The current time is passed as UTC so that the helper does the conversion into the
            // local Olson zone; dateTimeConverted and tzShortName stay at MinValue and empty
            // unless the call fills them.
            instance.GetLocalizedInfo(DateTime.Now.ToUniversalTime(), instance.LocalOlsonZoneName, ref dateTimeConverted, ref tzShortName);

            // Combine the converted date-time & the time zone short name.
            const string TIME_ZONE_FORMAT = "{0} {1}";
            // Yields a 12-hour stamp with the zone abbreviation, e.g. 03/13/2015 05:06 PM CDT,
            // which FormatReferralComment places after the "** " header.
            string localizedTime = string.Format(TIME_ZONE_FORMAT, dateTimeConverted.ToString("MM/dd/yyyy hh:mm tt"), tzShortName);

            return localizedTime;
        }

        /// <summary>
        /// Helper to obtain the TimezoneDbHelper Instance.
        /// </summary>
        public TimeZoneDbHelper.Instance TimeZoneDbHelperInstance
        {
            get
            {
                if (tzDbHelperInstance == null)
                {
                    tzDbHelperInstance = TimeZoneDbHelper.CreateInstance(InstanceMgr.ProcessInstance, DatabaseDriver.SQLServer, config.ConnectionString);
                }

                return tzDbHelperInstance;
            }
        }

        /// <summary>
        /// Add the message status to the hie tracking table.
        /// Each new status for a message are appended as records and not overwritten. Use a separate
        /// query to retrieve only the latest message status.
        /// </summary>
        /// <param name="packageId">A reference to the saved database HIE package. This is created when the inbound/outbound message is stored.</param>
        /// <param name="status">The current status of the messages, e.g. submitted, stored, sent or dropped.</param>
        /// <param name="coments">Additional status comments.</param>
        /// <param name="userId"></param>
        public void SetDeliveryHieDocumentStatus(Guid packageId, string status, string coments, int userId)
        {
            using (var ctx = new GalraNoServiceDataContext(config.ConnectionString))
            {
                // Every call inserts a new tracking row; history is kept and the latest status is
                // chosen by CreationTime.
                var record = new MsgTracking
                {
                    MsgTrackingId = Guid.NewGuid(),
                    PackageId = packageId,
                    Status = status,
                    CreationTime = DateTime.Now,
                    ModifyTime = DateTime.Now,
                    ModifiedBy = userId
                };

                // Empty comments leave StatusComments unset, so it is stored as null rather than
                // as an empty string.
                if (!coments.IsNullOrEmpty())
                {
                    record.StatusComments = coments;
                }

                ctx.MsgTracking.InsertOnSubmit(record);
                ctx.SubmitChanges();
            }
        }

        /// <summary>
        /// Add a message delivery status to the record. Use the sequence ID rather than the row ID to lookup
        /// the package ID.
        /// </summary>
        /// <param name="sequenceId"></param>
        /// <param name="status"></param>
        /// <param name="coments"></param>
        /// <param name="userId"></param>
        public void SetDeliveryHieDocumentStatus(string sequenceId, string status, string coments, int userId)
        {
            using (var ctx = new GalraNoServiceDataContext(config.ConnectionString))
            {
                Guid packageId = ctx.GetTable<MsgPackage>()
                    .Where(mc => mc.MsgTransactionId == sequenceId)
                    .Select(mc => mc.MsgPackageId)
                    .FirstOrDefault();
                // FirstOrDefault returns Guid.Empty when no package has this transaction ID, so an
                // unknown sequence is reported rather than tracked against an empty package.
                if (packageId == Guid.Empty)
                {
                    throw new Exception("Package does not exist for sequence '{0}'.".FormatStr(sequenceId));
                }

                var record = new MsgTracking
                {
                    MsgTrackingId = Guid.NewGuid(),
                    PackageId = packageId,
                    Status = status,
                    CreationTime = DateTime.Now,
                    ModifyTime = DateTime.Now,
                    ModifiedBy = userId
                };

                if (!coments.IsNullOrEmpty())
                {
                    record.StatusComments = coments;
                }

                ctx.MsgTracking.InsertOnSubmit(record);
                ctx.SubmitChanges();
            }
        }

        /// <summary>
        /// Check if a tracking message status matching the one proposed exists for the message.
        /// Package ID  <---->  Tracking Status
        /// Match against a known package ID (created by transaction ID). The packages link to 1 or 2 documents.
        /// </summary>
        /// <param name="sequenceId">The unique ID for the received message, or the one to be sent.</param>
        /// <param name="status">The message status to check.</param>
        /// <returns></returns>
        public bool DoesLatestStatusExist(string sequenceId, string status)
        {
            bool exists;
            using (var ctx = new GalraNoServiceDataContext(config.ConnectionString))
            {
                // Lookup the Package ID within the query and check the status against it.
                exists = ctx.GetTable<MsgTracking>()
                    .Where(mt => mt.PackageId == ctx.GetTable<MsgPackage>()
                                     .Where(mc => mc.MsgTransactionId == sequenceId)
                                     .Select(mc => mc.MsgPackageId).FirstOrDefault()
                                 && mt.Status == status)
                    .OrderByDescending(mt => mt.CreationTime)
                    .Select(mt => mt.MsgTrackingId)
                    .Any();
            }

            return exists;
        }

        /// <summary>
        /// Save the referral (CCD referral) and link it to the package.
        /// </summary>
        /// <param name="mdnSequenceId">The transaction log ID linked to store acquire and store document job actions.</param>
        /// <param name="submissionSetId"></param>
        /// <param name="templateReferralId"></param>
        /// <param name="userId"></param>
        /// <param name="personId">This is the patient's MPI</param>
        /// <param name="practiceId"></param>
        /// <param name="enterpriseId"></param>
        /// <param name="cqmProviderId"></param>
        /// <returns></returns>
        public Guid CreateAndPackageMessageContentForSubmissionSet(string mdnSequenceId, string submissionSetId, Guid templateReferralId,
            int userId, Guid personId, string practiceId, string enterpriseId, Guid cqmProviderId)
        {
            using (var ctx = new GalraNoServiceDataContext(config.ConnectionString))
            {
                // Takes the newest submission set for this external ID within the practice and
                // enterprise; when none exists the content row is linked to the default InternalId
                // value.
                var lastestSubmissionSetId = ctx.GetTable<HieSubmissionSet>()
                    .Where(subSet => subSet.ExternalId == submissionSetId
                                     && subSet.PracticeId == practiceId && subSet.EnterpriseId == enterpriseId)
                    .OrderByDescending(subSet => subSet.Created)
                    .Select(subSet => subSet.InternalId).FirstOrDefault();

                // Create a package for this hie submission set for current patient, setting the MDN sequence ID.
                var pkgRec = new MsgPackage
                {
                    MsgPackageId = Guid.NewGuid(),
                    CreatedBy = userId,
                    CreationTime = DateTime.Now,
                    ModifiedBy = userId,
                    PersonId = personId,
                    PracticeId = practiceId,
                    EnterpriseId = enterpriseId,
                    CqmProviderId = cqmProviderId,
                    MsgTransactionId = mdnSequenceId,
                    ReferralId = templateReferralId
                };

                // The content row points to the package by the ID generated above, before either
                // is saved, so both inserts go in the one SubmitChanges.
                var contentRec = new MsgContent
                {
                    MsgContentId = Guid.NewGuid(),
                    MsgContentSource = "hie_sub_set",
                    MsgContentSourceId = lastestSubmissionSetId,
                    PackageId = pkgRec.MsgPackageId,
                    CreationTime = DateTime.Now
                };

                ctx.MsgPackage.InsertOnSubmit(pkgRec);
                ctx.MsgContent.InsertOnSubmit(contentRec);
                // Both rows are submitted together so that a package is never saved without its
                // content.
                ctx.SubmitChanges();

                return pkgRec.MsgPackageId;
            }
        }

        /// <summary>
        /// Retrieve the most recent message delivery status for the specific message,
        /// </summary>
        /// <param name="sequenceId"></param>
        /// <returns></returns>
        public string GetLatestDeliveryStatus(string sequenceId)
        {
            using (var ctx = new GalraNoServiceDataContext(config.ConnectionString))
            {
                // Lookup the Package ID.
                var packageId = ctx.GetTable<MsgPackage>()
                    .Where(mc => mc.MsgTransactionId == sequenceId)
                    .Select(mc => mc.MsgPackageId).FirstOrDefault();

                // Retrieve the latest status for the package.
                string status = ctx.GetTable<MsgTracking>()
                    .Where(mt => mt.PackageId == packageId)
                    .OrderByDescending(mt => mt.CreationTime)
                    .Select(mt => mt.Status).FirstOrDefault();

                return status;
            }
        }

        /// <summary>
        /// Get order id for given message package id
        /// </summary>
        /// <param name="packageId"></param>
        /// <returns></returns>
        public Guid GetOrderIdForMsgPackage(Guid packageId)
        {
            using (var ctx = new GalraNoServiceDataContext(config.ConnectionString))
            {
                // An unknown package ID gives Guid.Empty.
                return ctx.GetTable<MsgPackage>()
                    .Where(mp => mp.MsgPackageId == packageId)
                    .Select(mp => mp.ReferralId).FirstOrDefault();
            }
        }

        /// <summary>
        /// Get order id for given message transaction id (same as message package)
        /// </summary>
        /// <param name="transactionId"></param>
        /// <returns></returns>
        public Guid GetOrderIdForMsgPackage(string transactionId)
        {
            using (var ctx = new GalraNoServiceDataContext(config.ConnectionString))
            {
                // If several packages share a transaction ID, the one chosen is undefined because
                // there is no ordering.
                return ctx.GetTable<MsgPackage>()
                    .Where(mp => mp.MsgTransactionId == transactionId)
                    .Select(mp => mp.ReferralId).FirstOrDefault();
            }
        }
        #endregion
    }
}
