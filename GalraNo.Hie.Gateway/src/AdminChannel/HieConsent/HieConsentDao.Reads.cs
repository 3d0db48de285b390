using System.Collections.Generic;
using System.Linq;
using AutoMapper;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.HieConsentRule;
using GalraNo.Hie.Gateway.Db.HieConsentRule;

namespace GalraNo.Hie.Gateway.AdminChannel.HieConsent
{
    public partial class HieConsentDao
    {
        /// <summary>Every consent rule, each with its details.</summary>
        public List<HieConsentRuleDto> GetHieConsentRules()
        {
            using (var hieConsentDataContext = new HieConsentDataContext(config.ConnectionString))
            {
                return hieConsentDataContext.HieConsentRule.ToList()
                    .Select(rule => ToDto(hieConsentDataContext, rule))
                    .ToList();
            }
        }

        /// <summary>The consent rule of that id with its details; null when there is none.</summary>
        public HieConsentRuleDto GetHieConsentRuleById(int ruleId)
        {
            using (var hieConsentDataContext = new HieConsentDataContext(config.ConnectionString))
            {
                var rule = hieConsentDataContext.HieConsentRule.FirstOrDefault(r => r.RuleId == ruleId);
                return rule == null ? null : ToDto(hieConsentDataContext, rule);
            }
        }

        private static HieConsentRuleDto ToDto(HieConsentDataContext hieConsentDataContext, Db.HieConsentRule.HieConsentRule rule)
        {
            var dto = Mapper.Map<Db.HieConsentRule.HieConsentRule, HieConsentRuleDto>(rule);
            dto.RuleDetails = hieConsentDataContext.HieConsentRuleDetail
                .Where(detail => detail.RuleId == rule.RuleId)
                .ToList()
                .Select(Mapper.Map<HieConsentRuleDetail, HieConsentRuleDetailDto>)
                .ToList();
            return dto;
        }
    }
}
