/*
 * Reads and writes referral-recipient administration data through a LINQ to SQL data context,
 * translating between database entities and contract DTOs with AutoMapper. Every public method
 * opens its own short-lived context from the stored connection string, does one query or one unit
 * of work, and calls SubmitChanges once before disposing it. The only state kept across calls is
 * that string, so no order of calls is needed. Inbound and outbound referral rows link to an HIE
 * recipient through HieRecipientId and are soft-deleted with a "Y" indicator. Recipients, email
 * credentials and providers are removed outright.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using AutoMapper;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Core.Linq;
using GalraNo.Hie.Gateway.Db;
using GalraNo.Hie.Gateway.Db.ReferralRecipient;
using GalraNo.Hie.Gateway.Db.Util;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.ReferralRecipient;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.DataContracts;

namespace GalraNo.Hie.Gateway.AdminChannel.ReferralDao
{
    public partial class ReferralRecipientServiceDao : IReferralRecipientDao
    {
        /// <summary>
        /// The only state shared by all methods. Each call builds a fresh
        /// ReferralRecipientServiceDataContext from it, so no entity tracking carries over between
        /// calls.
        /// </summary>
        private readonly string connectionString;

        public ReferralRecipientServiceDao(string connectionString)
        {
            this.connectionString = connectionString;
        }

        #region List

        /// <summary>
        /// Returns one page of active providers ordered by last name, and sets total to the count
        /// of all matches before paging. A non-empty providerId takes priority over searchPhrase.
        /// searchPhrase must not be null, because it is trimmed before any check.
        /// </summary>
        public IEnumerable<ProviderMasterDto> SearchProviers(string searchPhrase, int pageNumber, int pageSize, Guid providerId, out int total)
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                // Only rows whose trimmed DeleteIndicator equals "N" are searched. Any other
                // value, including "Y", is excluded.
                IQueryable<ProviderMaster> providers = context.ProviderMaster.Where(provider => provider.DeleteIndicator.Trim().Equals("N")).OrderBy(provider => provider.LastName);
                searchPhrase = searchPhrase.Trim();
                // When a specific provider id is given, the search phrase is ignored entirely and
                // at most the rows with that id are returned.
                if (providerId != Guid.Empty)
                {
                    providers = from p in providers
                                where p.ProviderId == providerId
                                select p;
                }
                else if (!searchPhrase.IsNullOrEmpty())
                {
                    if (searchPhrase.Contains(" "))
                    {
                        var segments = searchPhrase.Split(' ');

                        // Exactly two words are treated as a name pair in either order. For
                        // example, "Smith John" matches LastName containing "Smith" with FirstName
                        // containing "John", or FirstName containing "Smith" with LastName
                        // containing "John".
                        if (segments.Length == 2)
                        {
                            providers = from p in providers
                                        where ((p.LastName.Contains(segments[0].Trim()) && p.FirstName.Contains((segments[1].Trim()))) ||
                                              (p.FirstName.Contains(segments[0].Trim()) && p.LastName.Contains((segments[1].Trim()))))
                                        select p;
                        }
                        else
                        {
                            // With three or more segments, the predicate starts from False and ORs
                            // in one clause per segment. A provider therefore matches if any
                            // segment appears in either name, so "Ann Lee Roe" matches a provider
                            // whose first or last name contains any of the three.
                            var predicate = PredicateBuilder.False<ProviderMaster>();
                            predicate = segments.Select(segment => segment.Trim()).Aggregate(predicate, (current, segment1) => current.Or(p => (p.LastName.Contains(segment1) ||
                                                                                                                                              p.FirstName.Contains(segment1))));
                            providers = providers.Where(predicate);
                        }
                    }
                    else
                    {
                        // A single word matches either name by substring.
                        providers = providers.Where(p => p.LastName.Contains(searchPhrase) || p.FirstName.Contains(searchPhrase));
                    }
                }
                // Counted on the filtered query before Skip/Take, so total is the full match count
                // used for paging, not the page size.
                total = providers.Count();
                // pageNumber is zero-based: pageNumber 2 with pageSize 10 skips 20 rows and
                // returns rows 21 to 30. ToList runs the query while the context is still open.
                // The AutoMapper projection then works over the in-memory page, so it can still be
                // enumerated after the context is disposed.
                return providers.Skip(pageSize * pageNumber).Take(pageSize).ToList().Select(Mapper.Map<ProviderMaster, ProviderMasterDto>);
            }
        }

        /// <summary>
        /// Inserts a recipient under a newly generated Id, writes that Id back onto the passed DTO,
        /// and also returns it.
        /// </summary>
        public Guid AddHieRecipient(HieRecipientDto hieRecipientDto)
        {
            const string DUP_EMAIL_FOR_EXTERNAL_SYSTEM_ID = "Email Already Exists";

            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                // The duplicate rule is the pair of Email and ExternalSystemId. The same email may
                // exist under a different external system id.
                if (context.HieRecipient.Any(altEmail => (altEmail.Email == hieRecipientDto.Email && (altEmail.ExternalSystemId == hieRecipientDto.ExternalSystemId))))
                {
                    throw new Exception(DUP_EMAIL_FOR_EXTERNAL_SYSTEM_ID);
                }

                var db = Mapper.Map<HieRecipientDto, HieRecipient>(hieRecipientDto);
                // Assigned after mapping, so any Id already on the DTO is replaced by the new one.
                db.Id = Guid.NewGuid();
                context.HieRecipient.InsertOnSubmit(db);
                context.SubmitChanges();
                hieRecipientDto.Id = db.Id;
                return db.Id;
            }
        }

        /// <summary>
        /// Rejects the update if another recipient (different Id) in the same external system has
        /// the same email, compared ignoring case. If no row has the DTO's Id, nothing is written
        /// and no error is raised.
        /// </summary>
        public void UpdateHieRecipient(HieRecipientDto hieRecipientDto)
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                if (context.HieRecipient.Any(hr => string.Compare(hr.Email, hieRecipientDto.Email, StringComparison.OrdinalIgnoreCase) == 0 &&
                    hr.Id != hieRecipientDto.Id && hr.ExternalSystemId == hieRecipientDto.ExternalSystemId))
                {
                    throw new Exception("The email already exists [{0}].".FormatStr(hieRecipientDto.Email));
                }

                var hieRecipient = context.HieRecipient.FirstOrDefault(e => e.Id == hieRecipientDto.Id);
                if (hieRecipient != null)
                {
                    // Map(source, destination) copies the DTO onto the entity the context is
                    // already tracking, which is what lets SubmitChanges persist the changes.
                    hieRecipient = Mapper.Map(hieRecipientDto, hieRecipient);
                    context.SubmitChanges();
                }
            }
        }

        public HieRecipientDto GetHieRecipient(Guid hieRecipientId)
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                // SingleOrDefault throws if more than one row has this Id.
                var dbh = context.HieRecipient.SingleOrDefault(hr => hr.Id == hieRecipientId);
                var dtoh = Mapper.Map<HieRecipient, HieRecipientDto>(dbh);
                return dtoh;
            }
        }
        #endregion

        #region Handle InboundReferralRecipient

        /// <summary>
        /// Inserts an inbound referral under a new UniqueId. EnterpriseId is looked up from the
        /// mapped PracticeId rather than taken from the DTO. The new UniqueId is written back onto
        /// the DTO and returned.
        /// </summary>
        public Guid AddInboundReferralRecipient(InboundReferralRecipientDto recipient)
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                var referralProvider = Mapper.Map<InboundReferralRecipientDto, InboundReferral>(recipient);
                // GetEnterpriseID opens its own separate context. An empty or unknown PracticeId
                // yields an empty EnterpriseId rather than an error.
                referralProvider.EnterpriseId = GetEnterpriseID(referralProvider.PracticeId);
                referralProvider.UniqueId = Guid.NewGuid();
                context.InboundReferral.InsertOnSubmit(referralProvider);
                context.SubmitChanges();
                recipient.UniqueId = referralProvider.UniqueId;
                return referralProvider.UniqueId;
            }
        }

        /// <summary>
        /// Requires a non-empty UniqueId and throws InvalidOperationException when no row has it,
        /// unlike the silent no-op updates elsewhere in this class.
        /// </summary>
        public void UpdateInboundReferralRecipient(InboundReferralRecipientDto inboundReferralRecipientDto)
        {
            if (inboundReferralRecipientDto.UniqueId == Guid.Empty)
            {
                throw new ArgumentException("An inbound referral recipient ID is required.");
            }

            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                var referralProvider = context.InboundReferral.FirstOrDefault(p => p.UniqueId == inboundReferralRecipientDto.UniqueId);
                if (referralProvider == null)
                {
                    throw new InvalidOperationException("The inbound referral recipient [Id: {0}] was not found to update.".FormatStr(inboundReferralRecipientDto.UniqueId));
                }

                referralProvider = Mapper.Map(inboundReferralRecipientDto, referralProvider);
                // Recomputed after mapping, because the mapped PracticeId may have changed. Doing
                // this before Map would let the DTO's values overwrite it.
                referralProvider.EnterpriseId = GetEnterpriseID(referralProvider.PracticeId);
                context.SubmitChanges();
            }
        }

        /// <summary>
        /// Soft delete: the row stays and only DeleteIndicator becomes "Y", which the existence
        /// checks below then ignore. Single throws if no row or several rows have this id.
        /// </summary>
        public void DeleteInboundReferralRecipient(Guid inboundReferralRecipientId)
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                var recipient = context.InboundReferral.Single(irr => irr.UniqueId == inboundReferralRecipientId);
                if (recipient != null)
                {
                    recipient.DeleteIndicator = "Y";
                    context.SubmitChanges();
                }
            }
        }
        #endregion

        #region Handle OutboundReferralRecipient

        /// <summary>
        /// Same flow as the inbound add, but no EnterpriseId is derived for outbound referrals.
        /// </summary>
        public Guid AddOutboundReferralRecipient(OutboundReferralRecipientDto recipient)
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                var referralProvider = Mapper.Map<OutboundReferralRecipientDto, OutboundReferral>(recipient);
                referralProvider.UniqueId = Guid.NewGuid();
                context.OutboundReferral.InsertOnSubmit(referralProvider);
                context.SubmitChanges();
                recipient.UniqueId = referralProvider.UniqueId;
                return referralProvider.UniqueId;
            }
        }

        public void UpdateOutboundReferralRecipient(OutboundReferralRecipientDto outboundReferralRecipientDto)
        {
            if (outboundReferralRecipientDto.UniqueId == Guid.Empty)
            {
                throw new ArgumentException("An outbound referral recipient ID is required.");
            }

            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                // SingleOrDefault here also throws if several rows share the UniqueId. The inbound
                // update uses FirstOrDefault instead.
                var referralProvider = context.OutboundReferral.SingleOrDefault(p => p.UniqueId == outboundReferralRecipientDto.UniqueId);
                if (referralProvider == null)
                {
                    throw new InvalidOperationException("The outbound referral recipient [Id: {0}] was not found to update.".FormatStr(outboundReferralRecipientDto.UniqueId));
                }

                referralProvider = Mapper.Map(outboundReferralRecipientDto, referralProvider);
                context.SubmitChanges();
            }
        }

        /// <summary>
        /// Soft delete like the inbound version, with an added guard that rejects Guid.Empty before
        /// any database work.
        /// </summary>
        public void DeleteOutboundReferralRecipient(Guid outboundReferralRecipientId)
        {
            if(outboundReferralRecipientId == Guid.Empty)
            {
                throw new ArgumentException("An outbound referral recipient ID is required.");
            }

            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                // Single throws when the id matches no row.
                var recipient = context.OutboundReferral.Single(provider => provider.UniqueId == outboundReferralRecipientId);
                if (recipient != null)
                {
                    recipient.DeleteIndicator = "Y";
                    context.SubmitChanges();
                }
            }
        }
        #endregion

        #region Handle EmailCredential

        /// <summary>
        /// Email credentials are keyed by EmailId, which is compared here against the HIE
        /// recipient's Id. Returns the mapping of the first match, or of null when there is none.
        /// </summary>
        public EmailCredentialsDto GetEmailCredentialByHieRecipientId(Guid hieRecipientId)
        {
            if (hieRecipientId == Guid.Empty)
            {
                throw new ArgumentException("An hieRecipient Id is required.");
            }

            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                var ec = context.EmailCredential.FirstOrDefault(e => e.EmailId == hieRecipientId);
                var dto = Mapper.Map<EmailCredentials, EmailCredentialsDto>(ec);
                return dto;
            }
        }

        /// <summary>
        /// Allows at most one credential per EmailId. The check and the insert run in the same
        /// context but as separate statements.
        /// </summary>
        public Guid AddEmailCredential(EmailCredentialsDto emailCredentialsDto)
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                var emailCredential = context.EmailCredential.FirstOrDefault(e => e.EmailId == emailCredentialsDto.EmailId);
                if (emailCredential != null)
                {
                    throw new Exception("Email Credentials already exists");
                }

                var emailcred = Mapper.Map<EmailCredentialsDto, EmailCredentials>(emailCredentialsDto);
                // A new UniqueId is always generated, written back onto the DTO, and returned.
                emailcred.UniqueId = Guid.NewGuid();
                context.EmailCredential.InsertOnSubmit(emailcred);
                context.SubmitChanges();
                emailCredentialsDto.UniqueId = emailcred.UniqueId;
                return emailcred.UniqueId;
            }
        }

        /// <summary>
        /// Looks the credential up by UniqueId, not EmailId. If it is missing, nothing happens.
        /// </summary>
        public void UpdateEmailCredential(EmailCredentialsDto emailCredentialsDto)
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                var emailCredential = context.EmailCredential.FirstOrDefault(e => e.UniqueId == emailCredentialsDto.UniqueId);

                if (emailCredential != null)
                {
                    emailCredential = Mapper.Map(emailCredentialsDto, emailCredential);
                    context.SubmitChanges();
                }
            }
        }

        /// <summary>
        /// Hard delete. An unknown id is ignored rather than reported.
        /// </summary>
        public void DeleteEmailCredential(Guid emailCredentialId)
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                var emailCredential = context.EmailCredential.SingleOrDefault(ec => ec.UniqueId == emailCredentialId);
                if (emailCredential != null)
                {
                    context.EmailCredential.DeleteOnSubmit(emailCredential);
                    context.SubmitChanges();
                }
            }
        }
        #endregion

        #region Handle Practice
        /// <summary>
        /// PracticeId is supplied by the caller and must not already exist. Otherwise a plain
        /// Exception is thrown and nothing is inserted.
        /// </summary>
        public void AddPractice(PracticeDto practiceDto)
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                var practiceFind = context.Practice.Where(p => p.PracticeId == practiceDto.PracticeId).FirstOrDefault();
                if (practiceFind != null)
                {
                    throw new Exception("PracticeId already exists");
                }

                var practice = Mapper.Map<PracticeDto, Practice>(practiceDto);
                context.Practice.InsertOnSubmit(practice);
                context.SubmitChanges();
            }
        }

        /// <summary>
        /// Assigns the next ExternalPracticeId as one more than the largest existing id,
        /// zero-padded to four digits, and writes it back onto the DTO.
        /// </summary>
        public void AddExternalPractice(ExternalPracticeDto practiceDto)
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                var practice = Mapper.Map<ExternalPracticeDto, ExternalPractice>(practiceDto);
                // All existing ids are loaded and parsed in memory. For example, existing "0007"
                // and "0012" give 12 + 1 = 13, which becomes "0013". An empty table gives 0 + 1,
                // which becomes "0001". A non-numeric stored id makes Convert.ToInt32 throw.
                var identity = context.ExternalPractice.Select(p => p.ExternalPracticeId).ToList().Select(id => Convert.ToInt32(id)).DefaultIfEmpty(0).Max() + 1;
                // PadLeft only lengthens the string, so 10000 stays "10000".
                practice.ExternalPracticeId = identity.ToString().PadLeft(4, '0');

                if (!string.IsNullOrEmpty(practice.Phone))
                {
                    // Strips common separators from the phone number, so "(555) 123-4567" is
                    // stored as "5551234567". Other characters are kept.
                    practice.Phone = practice.Phone.Replace("-", "").Replace(".", "").Replace(" ", "").Replace("(", "").Replace(")", "");
                }

                context.ExternalPractice.InsertOnSubmit(practice);
                context.SubmitChanges();
                practiceDto.ExternalPracticeId = practice.ExternalPracticeId;
            }
        }

        /// <summary>
        /// Updates by PracticeId. An unknown PracticeId is a silent no-op.
        /// </summary>
        public void UpdatePractice(PracticeDto practiceDto)
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                var practice = context.Practice.Where(p => p.PracticeId == practiceDto.PracticeId).FirstOrDefault();

                if (practice != null)
                {
                    practice = Mapper.Map(practiceDto, practice);
                    context.SubmitChanges();
                }
            }
        }

        /// <summary>
        /// Updates by ExternalPracticeId. An unknown id is a silent no-op, and the id itself is
        /// taken from the DTO.
        /// </summary>
        public void UpdateExternalPractice(ExternalPracticeDto practiceDto)
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                var practice = context.ExternalPractice.Where(p => p.ExternalPracticeId == practiceDto.ExternalPracticeId).FirstOrDefault();

                if (practice != null)
                {
                    practice = Mapper.Map(practiceDto, practice);
                    context.SubmitChanges();
                }
            }
        }
        #endregion

        #region General
        /// <summary>
        /// Answers by looking for an email credential whose EmailId equals the given id. It does
        /// not query the HieRecipient table.
        /// </summary>
        public bool DoesHieRecipientExist(Guid emailId)
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                var emailCredential = context.EmailCredential.FirstOrDefault(email => email.EmailId == emailId);
                return (emailCredential != null);
            }
        }

        /// <summary>
        /// The emailId argument is matched against HieRecipientId. The first match is returned even
        /// if it is soft-deleted, or null if there is none.
        /// </summary>
        public InboundReferralRecipientDto GetInboundReferralRecipientByEmailId(Guid emailId)
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                var provider = context.InboundReferral.FirstOrDefault(d => d.HieRecipientId == emailId);
                if (provider == null)
                {
                    return null;
                }

                var dto = Mapper.Map<InboundReferral, InboundReferralRecipientDto>(provider);
                return dto;
            }
        }

        /// <summary>
        /// Same lookup as the inbound version, mapping into a pre-created DTO. It returns null
        /// instead when no row exists.
        /// </summary>
        public OutboundReferralRecipientDto GetOutboundReferralRecipientByEmailId(Guid emailId)
        {
            var dto = new OutboundReferralRecipientDto();
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                var provider = context.OutboundReferral.FirstOrDefault(d => d.HieRecipientId == emailId);
                if (provider != null)
                {
                    dto = Mapper.Map<OutboundReferral, OutboundReferralRecipientDto>(provider, dto);
                }
                else
                {
                    return null;
                }
            }
            return dto;
        }

        /// <summary>
        /// Hard delete of the recipient row. Single throws when no recipient has this id.
        /// </summary>
        public void DeleteHieRecipient(Guid id)
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                var emailCred = context.HieRecipient.Single(rr => rr.Id == id);
                context.HieRecipient.DeleteOnSubmit(emailCred);
                context.SubmitChanges();
            }
        }

        /// <summary>
        /// A two-step check. First it finds the recipient by email (ignoring case) and external
        /// system id. Then it reports whether that recipient has any outbound referral not marked
        /// "Y".
        /// </summary>
        public bool DoesOutboundReferralRecipientExist(string emailAddress, int externalSystemId)
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                // SingleOrDefault throws if more than one recipient matches the email and external
                // system pair.
                var hieRecipient = context.HieRecipient.SingleOrDefault(hr => string.Compare(hr.Email, emailAddress, StringComparison.OrdinalIgnoreCase) == 0 && hr.ExternalSystemId == externalSystemId);
                if (hieRecipient == null)
                {
                    return false;
                }

                return context.OutboundReferral.Any(r => r.HieRecipientId == hieRecipient.Id && r.DeleteIndicator != "Y");
            }
        }

        /// <summary>
        /// Mirror of the outbound check, against inbound referrals.
        /// </summary>
        public bool DoesInboundReferralRecipientExist(string emailAddress, int externalSystemId)
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                var hieRecipient = context.HieRecipient.SingleOrDefault(hr => string.Compare(hr.Email, emailAddress, StringComparison.OrdinalIgnoreCase) == 0 && hr.ExternalSystemId == externalSystemId);
                if (hieRecipient == null)
                {
                    return false;
                }

                return context.InboundReferral.Any(r => r.HieRecipientId == hieRecipient.Id && r.DeleteIndicator != "Y");
            }
        }

        /// <summary>
        /// Returns null when no recipient matches the pair, and throws if more than one does.
        /// </summary>
        public HieRecipientDto GetHieRecipientByEmail(string emailAddress, int externalSystemId)
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                var dbh = context.HieRecipient.SingleOrDefault(hr => string.Compare(hr.Email, emailAddress, StringComparison.OrdinalIgnoreCase) == 0 && hr.ExternalSystemId == externalSystemId);
                if (dbh == null)
                {
                    return null;
                }

                var dtoh = Mapper.Map<HieRecipient, HieRecipientDto>(dbh);
                return dtoh;
            }
        }
        #endregion


        #region ExternalSystem for Referral Recipient
        /// <summary>
        /// This method will be called to change the external system id for all
        /// referral recipients who is linked with [old] external system id.
        /// </summary>
        /// <param name="oldExternalSystremId"></param>
        /// <param name="newExternalSystemId"></param>
        public void ChangeReferalRecepientsExternalSystem(int oldExternalSystremId, int newExternalSystemId)
        {
            // Every recipient with the old id is loaded and changed in this one context, so a
            // single SubmitChanges writes all the updates together.
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                context.HieRecipient
                    .Where(hr => (hr.ExternalSystemId == oldExternalSystremId))
                    .ForEach(hr => hr.ExternalSystemId = newExternalSystemId);
                context.SubmitChanges();
            }
        }
        #endregion

        #region helper function
        /// <summary>
        /// Returns the practice's EnterpriseId, or an empty string when practiceID is null or empty
        /// (no query is made) or when no practice matches. SingleOrDefault throws if two practices
        /// share the id.
        /// </summary>
        private string GetEnterpriseID(string practiceID)
        {
            string returnValue = string.Empty;
            if (string.IsNullOrEmpty(practiceID))
            {
                return returnValue;
            }

            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                var practice = context.Practice.SingleOrDefault(p => p.PracticeId.Equals(practiceID));
                returnValue = practice == null ? string.Empty : practice.EnterpriseId;
            }

            return returnValue;
        }

        /// <summary>
        /// Builds a new, not-yet-inserted inbound referral linked to the given recipient. It uses
        /// zeroed audit ids, an active "N" indicator, a derived EnterpriseId and a fresh UniqueId.
        /// The caller must still insert and submit it.
        /// </summary>
        private InboundReferral MapToInboundReferralProvider(InboundReferralRecipientDto recipient, HieRecipient hieRecipient)
        {
            var referralProvider = new InboundReferral
            {
                CreatedBy = 0,
                ModifiedBy = 0,
                DeleteIndicator = "N",
                HieRecipientId = hieRecipient.Id,
                PracticeId = recipient.PracticeId,
                EnterpriseId = GetEnterpriseID(recipient.PracticeId),
                ProviderId = recipient.ProviderId,
                UniqueId = Guid.NewGuid()
            };

            return referralProvider;
        }
        #endregion

        #region Add and Update

        /// <summary>
        /// Hard delete of a provider by ProviderId, unlike the soft delete used for referrals. An
        /// unknown id does nothing.
        /// </summary>
        public void DeleteProvider(Guid providerGuid)
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                var providerMaster = context.GetTable<ProviderMaster>().SingleOrDefault(provider => provider.ProviderId == providerGuid);
                if (providerMaster != null)
                {
                    context.ProviderMaster.DeleteOnSubmit(providerMaster);
                    context.SubmitChanges();
                }
            }
        }

        #endregion
    }
}
