/*
 * Writes consent rules and their detail rows through LINQ to SQL. Each public method runs inside
 * its own TransactionScope, so a failure before Complete leaves the database unchanged. Adding
 * saves the rule first to get its generated RuleId, then saves each detail linked to that id.
 * Editing replaces a rule's details when new ones are supplied. Deleting removes the rule together
 * with its details and consents.
 */
using System.Linq;
using System.Transactions;
using AutoMapper;
using GalraNo.Hie.Configuration.ConfigSections;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService.HieConsentRule;
using GalraNo.Hie.Gateway.Db;
using GalraNo.Hie.Gateway.Db.HieConsentRule;

namespace GalraNo.Hie.Gateway.AdminChannel.HieConsent
{
    public partial class HieConsentDao
    {
        private readonly DbConfigSection config;

        public HieConsentDao(DbConfigSection config)
        {
            this.config = config;
        }

        /// <summary>
        /// Returns the new RuleId and also writes it into the given DTO, along with each detail's
        /// generated UniqId.
        /// </summary>
        public int AddHieConsentRule(HieConsentRuleDto hieConsentRuleDto)
        {
            using (var ts = new TransactionScope())
            {
                using (var hieConsentDataContext = new HieConsentDataContext(config.ConnectionString))
                {
                    var hieConsentRule = Mapper.Map<HieConsentRuleDto, HieConsentRule>(hieConsentRuleDto);

                    // The audit columns are set to 0 after mapping, which overrides whatever the
                    // mapping copied.
                    hieConsentRule.CreatedBy = 0;
                    hieConsentRule.ModifiedBy = 0;

                    hieConsentDataContext.HieConsentRule.InsertOnSubmit(hieConsentRule);
                    // Submitting here, before any detail is inserted, is what fills
                    // hieConsentRule.RuleId from the database so the detail rows can reference it.
                    hieConsentDataContext.SubmitChanges();

                    hieConsentRuleDto.RuleId = hieConsentRule.RuleId;
                    if (hieConsentRuleDto.RuleDetails.IsNullOrEmpty())
                    {
                        // A null or empty RuleDetails ends here. Complete must come before the
                        // return so that disposing the scope commits the rule insert.
                        ts.Complete();
                        return hieConsentRuleDto.RuleId;
                    }

                    foreach (HieConsentRuleDetailDto hieConsentRuleDetailDto in hieConsentRuleDto.RuleDetails)
                    {
                        HieConsentRuleDetail hieConsentRuleDetail = Mapper.Map<HieConsentRuleDetailDto, HieConsentRuleDetail>(
                                hieConsentRuleDetailDto);
                        hieConsentRuleDetail.CreatedBy = 0;
                        hieConsentRuleDetail.ModifiedBy = 0;
                        hieConsentRuleDetail.RuleId = hieConsentRule.RuleId;

                        hieConsentDataContext.HieConsentRuleDetail.InsertOnSubmit(hieConsentRuleDetail);

                        // Each detail is submitted on its own so its generated UniqId can be
                        // copied back into the DTO.
                        hieConsentDataContext.SubmitChanges();

                        hieConsentRuleDetailDto.UniqId = hieConsentRuleDetail.UniqId;
                    }
                }
                ts.Complete();
            }

            return hieConsentRuleDto.RuleId;
        }

        public void EditHieConsentRule(HieConsentRuleDto hieConsentRuleDto)
        {
            using (var ts = new TransactionScope())
            {
                using (var hieConsentDataContext = new HieConsentDataContext(config.ConnectionString))
                {
                    // If no rule has this id, nothing is changed and the scope still completes
                    // without error.
                    var hieConsentRule =
                        hieConsentDataContext.HieConsentRule.FirstOrDefault(ruleId => ruleId.RuleId.Equals(hieConsentRuleDto.RuleId));

                    if (hieConsentRule != null)
                    {
                        // Copies the DTO values onto the tracked entity. The final SubmitChanges
                        // saves this change.
                        Mapper.Map(hieConsentRuleDto, hieConsentRule);

                        // When RuleDetails is null or empty, the stored details are left as they
                        // are. This method only replaces details and never clears them.
                        if (!hieConsentRuleDto.RuleDetails.IsNullOrEmpty())
                        {
                            var detailsToDelete =
                                hieConsentDataContext.GetTable<HieConsentRuleDetail>()
                                    .Where(hieConsentRuleDetail => hieConsentRuleDetail.RuleId.Equals(hieConsentRuleDto.RuleId));

                            hieConsentDataContext.HieConsentRuleDetail.DeleteAllOnSubmit(detailsToDelete);
                            // Old details are deleted and submitted before any new one is
                            // inserted. The new rows get CreatedBy and ModifiedBy of 0 and the
                            // DTO's RuleId. Unlike AddHieConsentRule, no UniqId is copied back.
                            hieConsentDataContext.SubmitChanges();

                            foreach (var hieConsentRuleDetailDto in hieConsentRuleDto.RuleDetails)
                            {
                                var hieConsentRuleDetail = Mapper.Map<HieConsentRuleDetailDto, HieConsentRuleDetail>(
                                        hieConsentRuleDetailDto);

                                hieConsentRuleDetail.CreatedBy = 0;
                                hieConsentRuleDetail.ModifiedBy = 0;
                                hieConsentRuleDetail.RuleId = hieConsentRuleDto.RuleId;

                                hieConsentDataContext.HieConsentRuleDetail.InsertOnSubmit(hieConsentRuleDetail);

                                hieConsentDataContext.SubmitChanges();
                            }
                        }
                        // Persists the mapped rule fields. This is the only write when no details
                        // were supplied.
                        hieConsentDataContext.SubmitChanges();
                    }
                }
                ts.Complete();
            }
        }

        public void DeleteHieConsentRule(int ruleId)
        {
            using (var ts = new TransactionScope())
            {
                using (var hieConsentDataContext = new HieConsentDataContext(config.ConnectionString))
                {
                    var hieConsentRule =
                        hieConsentDataContext.GetTable<HieConsentRule>()
                            .Where(consentRule => consentRule.RuleId.Equals(ruleId))
                            .FirstOrDefault();

                    // Returning here skips Complete, but no change has been made yet, so nothing
                    // is lost when the scope is disposed.
                    if (hieConsentRule == null)
                        return;

                    var detailsToDelete =
                        hieConsentDataContext.GetTable<HieConsentRuleDetail>()
                            .Where(hieConsentRuleDetail => hieConsentRuleDetail.RuleId.Equals(ruleId));

                    var consentsToDelete =
                        hieConsentDataContext.GetTable<Db.HieConsentRule.HieConsent>()
                            .Where(hieConsent => hieConsent.RuleId.Equals(ruleId));

                    // Consents and details that point at the rule are queued along with the rule
                    // itself, and all are removed in the single SubmitChanges below.
                    hieConsentDataContext.HieConsents.DeleteAllOnSubmit(consentsToDelete);
                    hieConsentDataContext.HieConsentRuleDetail.DeleteAllOnSubmit(detailsToDelete);
                    hieConsentDataContext.HieConsentRule.DeleteOnSubmit(hieConsentRule);
                    hieConsentDataContext.SubmitChanges();
                }
                ts.Complete();
            }
        }
    }
}
