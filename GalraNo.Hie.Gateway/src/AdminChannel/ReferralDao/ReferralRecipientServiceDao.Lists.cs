using System;
using System.Collections.Generic;
using System.Linq;
using AutoMapper;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.DataContracts;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.ReferralRecipient;
using GalraNo.Hie.Gateway.Db.ReferralRecipient;

namespace GalraNo.Hie.Gateway.AdminChannel.ReferralDao
{
    /// <summary>The lists of the referral tables that the admin channel shows.</summary>
    public partial class ReferralRecipientServiceDao
    {
        public List<ProviderMasterDto> GetAllProviders()
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                return context.ProviderMaster.Where(provider => provider.DeleteIndicator.Trim().Equals("N")).OrderBy(provider => provider.LastName)
                    .ToList().Select(Mapper.Map<ProviderMaster, ProviderMasterDto>).ToList();
            }
        }

        public List<ProviderMasterDto> GetAllProviders(int startPageNo, int pageSize)
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                return context.ProviderMaster.Where(provider => provider.DeleteIndicator.Trim().Equals("N")).OrderBy(provider => provider.LastName)
                    .Skip(pageSize * startPageNo).Take(pageSize)
                    .ToList().Select(Mapper.Map<ProviderMaster, ProviderMasterDto>).ToList();
            }
        }

        public ProviderMasterDto GetProviderInfo(Guid providerGuid)
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                var provider = context.ProviderMaster.SingleOrDefault(p => p.ProviderId == providerGuid);
                return provider == null ? null : Mapper.Map<ProviderMaster, ProviderMasterDto>(provider);
            }
        }

        public List<InboundReferralRecipientInfoDto> GetAllInboundReferralRecipients(int externalSystemId)
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                var rows = from referral in context.InboundReferral
                           join recipient in context.HieRecipient on referral.HieRecipientId equals recipient.Id
                           where recipient.ExternalSystemId == externalSystemId && referral.DeleteIndicator.Trim().Equals("N")
                           select new { referral, recipient };
                return rows.ToList().Select(r =>
                    {
                        var provider = r.referral.ProviderId.HasValue ? context.ProviderMaster.SingleOrDefault(p => p.ProviderId == r.referral.ProviderId.Value) : null;
                        var practice = context.Practice.SingleOrDefault(p => p.PracticeId == r.referral.PracticeId);
                        return new InboundReferralRecipientInfoDto
                        {
                            HieRecipientId = r.recipient.Id,
                            EmailAddress = r.recipient.Email,
                            RecipientType = ToRecipientType(r.recipient.RecipientType),
                            ProviderFirstName = provider == null ? null : provider.FirstName,
                            ProviderLastName = provider == null ? null : provider.LastName,
                            Practice = practice == null ? null : practice.PracticeName
                        };
                    }).ToList();
            }
        }

        public List<OutboundReferralRecipientInfoDto> GetAllOutboundReferralRecipients(int externalSystemId)
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                var rows = from referral in context.OutboundReferral
                           join recipient in context.HieRecipient on referral.HieRecipientId equals recipient.Id
                           where recipient.ExternalSystemId == externalSystemId && referral.DeleteIndicator.Trim().Equals("N")
                           select new { referral, recipient };
                return rows.ToList().Select(r =>
                    {
                        var provider = r.referral.ProviderId.HasValue ? context.ProviderMaster.SingleOrDefault(p => p.ProviderId == r.referral.ProviderId.Value) : null;
                        var practice = context.Practice.SingleOrDefault(p => p.PracticeId == r.referral.PracticeId);
                        var externalPractice = context.ExternalPractice.SingleOrDefault(p => p.ExternalPracticeId == r.referral.ExternalPracticeId);
                        return new OutboundReferralRecipientInfoDto
                        {
                            HieRecipientId = r.recipient.Id,
                            EmailAddress = r.recipient.Email,
                            RecipientType = ToRecipientType(r.recipient.RecipientType),
                            ProviderFirstName = provider == null ? null : provider.FirstName,
                            ProviderLastName = provider == null ? null : provider.LastName,
                            Practice = practice == null ? null : practice.PracticeName,
                            ExternalPractice = externalPractice == null ? null : externalPractice.PracticeName
                        };
                    }).ToList();
            }
        }

        public List<HieRecipientDto> GetAllHieRecipients()
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                return context.HieRecipient.ToList().Select(Mapper.Map<HieRecipient, HieRecipientDto>).ToList();
            }
        }

        public List<ExternalPracticeDto> GetExternalPractices()
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                return context.ExternalPractice.Where(practice => practice.DeleteIndicator.Trim().Equals("N"))
                    .ToList().Select(Mapper.Map<ExternalPractice, ExternalPracticeDto>).ToList();
            }
        }

        public List<PracticeDto> GetAllPractices()
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                return context.Practice.Where(practice => practice.DeleteIndicator.Trim().Equals("N"))
                    .ToList().Select(Mapper.Map<Db.Practice, PracticeDto>).ToList();
            }
        }

        public PracticeDto GetPractice(string practiceId)
        {
            using (var context = new ReferralRecipientServiceDataContext(connectionString))
            {
                var practice = context.Practice.SingleOrDefault(p => p.PracticeId == practiceId);
                return practice == null ? null : Mapper.Map<Db.Practice, PracticeDto>(practice);
            }
        }

        private static HieRecipientTypeDto ToRecipientType(string recipientType)
        {
            // Stored as "PRACTICE" or "PROVIDER", as the recipient map writes it.
            return (HieRecipientTypeDto)Enum.Parse(typeof(HieRecipientTypeDto), recipientType, true);
        }
    }
}
