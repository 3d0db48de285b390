/*
 * Holds one hie_consent_policy row together with a static index of all loaded rows, nested by
 * external system id, then enterprise id, then practice id. AddToPolicyMap walks down the index,
 * creating each level that is missing, and stores the row at its practice. Only the first row for
 * a given external system, enterprise and practice is kept; later ones are traced and dropped.
 * ConsentSanityChecker clears and refills the index, then counts practices per enterprise to find
 * ambiguous policies.
 */
using System.Collections.Generic;
using System.Diagnostics;

namespace GalraNo.Shared.Consent.Presenters
{
    public class HieConsentPolicyTableDto
    {
        // external_system_id, enterprise_id, practice_id
        public static Dictionary<string, Dictionary<string, Dictionary<string, HieConsentPolicyTableDto>>> policyMap = new Dictionary<string, Dictionary<string, Dictionary<string, HieConsentPolicyTableDto>>>();
        
        public string RuleId { get; set; }
        public string EnterpriseId { get; set; }
        public string PracticeId { get; set; }
        public string ExternalSystemId { get; set; }
        public string DefaultEffectCode { get; set; }

        public override string ToString()
        {
            return string.Format("RuleId: {0}, EnterpriseId: {1}, PracticeId: {2}, ExternalSystemId: {3}, DefaultEffectCode: {4}",
                RuleId, EnterpriseId, PracticeId, ExternalSystemId, DefaultEffectCode);
        }

        /// <summary>
        /// Traces the row and inserts it into the shared policyMap. Rows are not deduplicated here;
        /// that happens at the practice level.
        /// </summary>
        public void AddToPolicyMap()
        {
            Trace.WriteLine("AddToPolicyMap: " + ToString());
            AddToExternalSystemMap(this);
        }

        /// <summary>
        /// A new enterprise map is filled before it is added to policyMap. Both hold the same
        /// reference, so the order does not change the result.
        /// </summary>
        private void AddToExternalSystemMap(HieConsentPolicyTableDto hcpDto)
        {
            // externalsystem -> enterprise -> practice
            if (policyMap.ContainsKey(hcpDto.ExternalSystemId))
            {
                AddToEnterpriseDictionary(policyMap[hcpDto.ExternalSystemId], hcpDto);
            }
            else
            {
                var entMap = new Dictionary<string, Dictionary<string, HieConsentPolicyTableDto>>();
                AddToEnterpriseDictionary(entMap, hcpDto);
                policyMap.Add(hcpDto.ExternalSystemId, entMap);
            }
        }

        private void AddToEnterpriseDictionary(Dictionary<string, Dictionary<string, HieConsentPolicyTableDto>> entMap, HieConsentPolicyTableDto hcpDto)
        {
            if (entMap.ContainsKey(hcpDto.EnterpriseId))
            {
                AddToPracticeDictionary(entMap[hcpDto.EnterpriseId], hcpDto);
            }
            else
            {
                var practs = new Dictionary<string, HieConsentPolicyTableDto>();
                AddToPracticeDictionary(practs, hcpDto);
                entMap.Add(hcpDto.EnterpriseId, practs);
            }
        }

        /// <summary>
        /// A repeated practice id under the same external system and enterprise is only traced, so
        /// the first row read wins and later ones never reach the checker's counts or
        /// BadPolicyList.
        /// </summary>
        private void AddToPracticeDictionary(Dictionary<string, HieConsentPolicyTableDto> dict, HieConsentPolicyTableDto hcpDto)
        {
            if (dict.ContainsKey(hcpDto.PracticeId))
            {
                // hey, this is bogus..it already exists 
                Trace.WriteLine("very messed up consent policy table");
                Trace.WriteLine("   hcpDto practice was already added. " + hcpDto.ToString());
            }
            else
            {
                dict.Add(hcpDto.PracticeId, hcpDto);
            }
        }
    }

}
