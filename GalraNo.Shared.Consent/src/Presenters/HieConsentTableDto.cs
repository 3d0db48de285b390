/*
 * Holds one hie_consent row of a person together with a static index of the loaded rows, nested by
 * external system id, then enterprise id, then practice id. AddToConsentyMap creates missing
 * levels on the way down and keeps only the first row for each external system, enterprise and
 * practice. ConsentSanityChecker clears and fills the index for one person, counts practices per
 * enterprise, and calls DeleteConsent on each row it flags.
 */
using System.Collections.Generic;
using System.Diagnostics;

using GalraNo.Data;
using GalraNo.Core;

namespace GalraNo.Shared.Consent.Presenters
{
    public class HieConsentTableDto
    {
        // external_system_id, enterprise_id, practice_id
        public static Dictionary<string, Dictionary<string, Dictionary<string, HieConsentTableDto>>> consentMap = new Dictionary<string, Dictionary<string, Dictionary<string, HieConsentTableDto>>>();
        /// <summary>
        /// Text of the uniq_id GUID. DeleteConsent binds it as the delete parameter.
        /// </summary>
        public string UniqId { get; set; }
        public string EnterpriseId { get; set; }
        public string PracticeId { get; set; }
        public string PersonId { get; set; }
        public string RuleId { get; set; }
        public string EffectCode { get; set; }
        public string ExternalSystemId { get; set; }

        public override string ToString()
        {
            return string.Format("UniqId: {0}, EnterpriseId: {1}, PracticeId: {2}, PersonId: {3}, RuleId: {4}, EffectCode: {5}, ExternalSystemId: {6} ",
               UniqId, EnterpriseId, PracticeId, PersonId, RuleId, EffectCode, ExternalSystemId);

        }

        /// <summary>
        /// Traces the row and inserts it into the shared consentMap. Because the map is static,
        /// every instance writes into the same index until the next clear.
        /// </summary>
        public void AddToConsentyMap()
        {
            Trace.WriteLine("AddToConsentMap: " + ToString());
            AddToExternalSystemMap(this);
        }

        /// <summary>
        /// A new enterprise map is filled before it is added to consentMap. Both hold the same
        /// reference, so the order does not change the result.
        /// </summary>
        private void AddToExternalSystemMap(HieConsentTableDto hcpDto)
        {
            // externalsystem -> enterprise -> practice
            if (consentMap.ContainsKey(hcpDto.ExternalSystemId))
            {
                AddToEnterpriseDictionary(consentMap[hcpDto.ExternalSystemId], hcpDto);
            }
            else
            {
                var entMap = new Dictionary<string, Dictionary<string, HieConsentTableDto>>();
                AddToEnterpriseDictionary(entMap, hcpDto);
                consentMap.Add(hcpDto.ExternalSystemId, entMap);
            }
        }

        private void AddToEnterpriseDictionary(Dictionary<string, Dictionary<string, HieConsentTableDto>> entMap, HieConsentTableDto hcpDto)
        {
            if (entMap.ContainsKey(hcpDto.EnterpriseId))
            {
                AddToPracticeDictionary(entMap[hcpDto.EnterpriseId], hcpDto);
            }
            else
            {
                var practs = new Dictionary<string, HieConsentTableDto>();
                AddToPracticeDictionary(practs, hcpDto);
                entMap.Add(hcpDto.EnterpriseId, practs);
            }
        }

        /// <summary>
        /// A second row for the same external system, enterprise and practice is traced and
        /// dropped. It is then never counted by the checker and never deleted through
        /// BadConsentList.
        /// </summary>
        private void AddToPracticeDictionary(Dictionary<string, HieConsentTableDto> dict, HieConsentTableDto hcDto)
        {
            if (dict.ContainsKey(hcDto.PracticeId))
            {
                // hey, this is bogus..it already exists 
                Trace.WriteLine("very messed up consent table");
                Trace.WriteLine("   hcpDto practice was already added. " + hcDto.ToString());
            }
            else
            {
                dict.Add(hcDto.PracticeId, hcDto);
            }
        }

        /// <summary>
        /// Deletes this row by UniqId on its own connection. A row dropped as a duplicate is still
        /// deleted if this is called on its own instance directly.
        /// </summary>
        public void DeleteConsent()
        {
            using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                dbClient.ExecuteNonQuery(
                   "DELETE FROM hie_consent WHERE uniq_id = @uniqueId",
                   new SmartParam("@uniqueId", UniqId));
            }
        }
    }

}
