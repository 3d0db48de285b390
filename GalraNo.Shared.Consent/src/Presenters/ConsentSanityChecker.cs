/*
 * Finds ambiguous consents and consent policies for one person. The constructor fills the
 * collections and then runs five database loads: enterprise chart indicators for every enterprise,
 * this person's per-enterprise opt indicators, and id-to-name maps for external systems,
 * enterprises and practices. CheckHieConsentTableSanity rebuilds the static
 * HieConsentTableDto.consentMap from this person's hie_consent rows. It flags every enterprise
 * that holds consents at more than one practice under the same external system, and
 * DeletePersonConsents later deletes the flagged rows. CheckHieConsentPolicyTableSanity does the
 * same over the whole hie_consent_policy table through HieConsentPolicyTableDto.policyMap, but it
 * only records and logs what it finds.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Diagnostics;


using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.Shared.Consent.BusinessObjects;

namespace GalraNo.Shared.Consent.Presenters
{
    public class ConsentSanityChecker
    {
        /// <summary>
        /// Set once by the constructor and bound as the parameter of the two per-person queries,
        /// patient_enterprise_chart and hie_consent.
        /// </summary>
        public Guid PersonId { get; set; }
        public string ExternalSystemId { get; set; }

        /// <summary>
        /// Filled by CheckHieConsentPolicyTableSanity with every policy row of each flagged
        /// enterprise. It is only appended to, so it holds results from every policy check run on
        /// this instance.
        /// </summary>
        public List<HieConsentPolicyTableDto> BadPolicyList { get; set; }
        /// <summary>
        /// Filled by CheckHieConsentTableSanity and read by DeletePersonConsents. It is never
        /// cleared, so running the check twice lists the same consents twice.
        /// </summary>
        public List<HieConsentTableDto> BadConsentList { get; set; }

        // everybody!
        public Dictionary<string, bool> EnterpriseChartIndicators { get; set; }
        // just this patient..may not be safe 
        public Dictionary<string, bool> PersonEnterpriseChartOptIndicators { get; set; }
        /// <summary>
        /// Keys are the decimal text of the integer external_system_id, the same form the DTO maps
        /// use for ExternalSystemId, so map keys can be looked up here directly.
        /// </summary>
        public Dictionary<string, string> ExternalSystemsMap { get; set; }

        /// <summary>
        /// Maps enterprise_id to enterprise_name. It labels enterprises in the policy check's log
        /// line and in the presenter's message boxes.
        /// </summary>
        public Dictionary<string, string> EnterpriseMap { get; set; }
        /// <summary>
        /// Maps practice_id to practice_name. It labels practices in the error line built by the
        /// policy check.
        /// </summary>
        public Dictionary<string, string> PracticeMap { get; set; }

        /// <summary>
        /// The collections are created before the loaders run because each loader adds straight
        /// into one of them. Each loader uses Dictionary.Add, so a repeated key in any query result
        /// throws, and the exception leaves this constructor because nothing here catches it.
        /// </summary>
        public ConsentSanityChecker(Guid personId)
        {

            Trace.WriteLine("   ConsentSanityChecker.ctor personID: " + personId.ToString());
            this.PersonId = personId;
            
            this.BadPolicyList = new List<HieConsentPolicyTableDto>();
            this.BadConsentList = new List<HieConsentTableDto>();

            this.EnterpriseChartIndicators = new Dictionary<string, bool>();
            this.PersonEnterpriseChartOptIndicators = new Dictionary<string, bool>();

            this.ExternalSystemsMap = new Dictionary<string, string>();
            this.EnterpriseMap = new Dictionary<string, string>();
            this.PracticeMap = new Dictionary<string, string>();
            
            GetEnterpriseChartSettings();
            GetPersonEnterpriseChartSetting();
            GetExternalSystems();
            GetEnterpiseMap();
            GetPracticeMap();
        }

        /// <summary>
        /// Adds one entry per enterprise_prefs row. The value is true only when
        /// enterprise_chart_ind is exactly "Y", so "y", blank or any other text count as off.
        /// </summary>
        private void GetEnterpriseChartSettings()
        {
            using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartDataTable dataTable = new SmartDataTable(
                    @"SELECT enterprise_id, enterprise_chart_ind FROM enterprise_prefs WITH (NOLOCK)",

                    dbClient);

                
                foreach (SmartRow row in dataTable)
                {
                    // nolock, left to the caller

                    string entId = row["enterprise_id"].GetString();
                    string ecInd = row["enterprise_chart_ind"].GetString();
                    EnterpriseChartIndicators.Add(entId, ecInd == "Y");
                }

            }
        }


        // turned off policy for force enterprise chart and the ability to opt out of enterprise chart and still share

        private void GetPersonEnterpriseChartSetting()
        {
            // Adds only the rows stored for PersonId, so enterprises with no row are absent here
            // and the table check treats them as opted in.
            using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartDataTable dataTable = new SmartDataTable(
                    @"SELECT enterprise_id, enterprise_chart_ind FROM patient_enterprise_chart WITH (NOLOCK) WHERE person_id = @personId",

                    dbClient, 
                    new SmartParam("@personId", PersonId));


                foreach (SmartRow row in dataTable)
                {
                    // nolock, left to the caller

                    string entId = row["enterprise_id"].GetString();
                    string ecInd = row["enterprise_chart_ind"].GetString();
                    // This test is the inverse of the enterprise one: any value other than exactly
                    // "N" counts as opted in, so only an explicit "N" excludes the person from the
                    // check.
                    PersonEnterpriseChartOptIndicators.Add(entId, ecInd != "N");
                    Trace.WriteLine(string.Format("Found person ec  enterprise_id: {0}, enterprise_chart_ind: {1}", entId, ecInd));
                }

            }
        }




        private void GetExternalSystems()
        {
            using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartDataTable dataTable = new SmartDataTable(
                    @"SELECT external_system_id, external_system_name FROM external_system WITH (NOLOCK)",

                    dbClient);

                
                // The integer id is turned into text so these keys match the string
                // ExternalSystemId values held in the DTO maps.
                foreach (SmartRow row in dataTable)
                {
                    // nolock, left to the caller
                    string extId = Convert.ToString(row["external_system_id"].GetInt32Safe());
                    string extName = row["external_system_name"].GetString();
                    ExternalSystemsMap.Add(extId, extName);
                }

            }
        }




        /// <summary>
        /// Reads every column of enterprise but uses only enterprise_id and enterprise_name. A
        /// repeated enterprise_id throws from Add.
        /// </summary>
        private void GetEnterpiseMap()
        {
            using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartDataTable dataTable = new SmartDataTable(
                    @"SELECT * FROM enterprise WITH (NOLOCK)",

                    dbClient);
                
                foreach (SmartRow row in dataTable)
                {
                    // nolock, left to the caller

                    string entId = row["enterprise_id"].GetString();
                    string name = row["enterprise_name"].GetString();
                    this.EnterpriseMap.Add(entId, name);
                
                }

            }
        }


        /// <summary>
        /// Reads every column of practice but keeps only practice_id and practice_name, which the
        /// policy check's error line uses.
        /// </summary>
        private void GetPracticeMap()
        {
            using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartDataTable dataTable = new SmartDataTable(
                    @"SELECT * FROM practice WITH (NOLOCK)",

                    dbClient);

                
                foreach (SmartRow row in dataTable)
                {
                    // nolock, left to the caller

                    string pracId = row["practice_id"].GetString();
                    string name = row["practice_name"].GetString();
                    this.PracticeMap.Add(pracId, name);

                }
            }
        }




        /// <summary>
        /// Returns true when no enterprise is flagged. For each external system and enterprise in
        /// consentMap, it checks three things: the person is not opted out, the enterprise has an
        /// enterprise_prefs row with the chart indicator on, and its consents span more than one
        /// practice. If all three hold, every consent under that enterprise goes into
        /// BadConsentList. Example: enterprise E1 has indicator "Y", the person has no
        /// patient_enterprise_chart row, and there are consents at practices P1 and P2. The count
        /// is 2, which is greater than 1, so both consents are listed and the method returns false.
        /// </summary>
        public bool CheckHieConsentTableSanity()
        {
           
            Trace.WriteLine("CheckHieConsentTableSanity()");
            
            bool success = true;
            try
            {
                // Reloads the static map first, so the loops below see only this person's rows.
                GetHieConsents();


                // 1 loop through each external system
                foreach (string extSystem in HieConsentTableDto.consentMap.Keys)
                {
                    Trace.WriteLine("   checking external_system: " + extSystem);
                    var entMap = HieConsentTableDto.consentMap[extSystem];

                    // 2 loop through each enterprise
                    foreach (string enterprise in entMap.Keys)
                    {
                        Trace.WriteLine("   checking enterprise: " + enterprise);
                        // Defaults to opted in, so an enterprise with no patient_enterprise_chart
                        // row for this person is still checked.
                        bool isPersonOptedIn = true;
                        if (PersonEnterpriseChartOptIndicators.ContainsKey(enterprise))
                        {
                            isPersonOptedIn = PersonEnterpriseChartOptIndicators[enterprise];
                        }

                        Trace.WriteLine("   person EC Ind: " + isPersonOptedIn);
                        if (isPersonOptedIn)
                        {

                            if (EnterpriseChartIndicators.ContainsKey(enterprise))
                            {
                                bool isEnterpriseConsentActive = EnterpriseChartIndicators[enterprise];
                                var practMap = entMap[enterprise];
                                Trace.WriteLine(" Enterpris Chart Indicator: " + isEnterpriseConsentActive + ", practice count: " + practMap.Count);

                                // Only the number of practices is counted. A second consent at the
                                // same practice was dropped when the map was built, so it is never
                                // counted or listed here.
                                if (isEnterpriseConsentActive && practMap.Count > 1)
                                {
                                    success = false;
                                    foreach (string consentId in practMap.Keys)
                                    {
                                        var htDto = practMap[consentId];
                                        BadConsentList.Add(htDto);
                                        Trace.WriteLine("   Added to bad consent list: " + htDto.ToString());
                                    }
                                }
                            }
                            else
                            {
                                // An enterprise with no enterprise_prefs row is only traced. It is
                                // not flagged and does not change the result.
                                Trace.WriteLine("Bad Enterprise, no enterprise_prefs row.");
                            }
                        }
                    }
                 }
            }
            catch (Exception ex)
            {
                // Any failure, including one from loading the map, is logged and turns the result
                // into false. BadConsentList keeps whatever was added before the failure.
                Logger.Error(ex.Message);
                Trace.Write(ex);
                success = false;
            }
            return success;
        }
       

        /// <summary>
        /// Deletes each listed consent by its uniq_id, opening one connection per row. It does
        /// nothing until CheckHieConsentTableSanity has filled the list, and it leaves the list as
        /// it is afterwards.
        /// </summary>
        public void DeletePersonConsents()
        {
            // caller confirms the sad news, then delete away
            foreach (HieConsentTableDto htDto in BadConsentList)
            {
                htDto.DeleteConsent();
            }
        }

        /// <summary>
        /// Uses the same walk as the consent check but runs over all policy rows and has no opt-out
        /// step. An enterprise is flagged when its chart indicator is on and its policies span more
        /// than one practice. Flagged rows are added to BadPolicyList and written to the trace and
        /// the error log, and nothing is deleted.
        /// </summary>
        public bool CheckHieConsentPolicyTableSanity()
        {
            Trace.WriteLine("   CheckHieConsentPolicyTableSanity()");
            bool success = true;
            try
            {
                GetHieConsentPolicyies();

                foreach (string extSystem in HieConsentPolicyTableDto.policyMap.Keys)
                {
                    Trace.WriteLine("   Checking external system: " + extSystem);
                    var entMap = HieConsentPolicyTableDto.policyMap[extSystem];

                    foreach (string enterprise in entMap.Keys)
                    {
                        Trace.WriteLine("   Checking enterprise: " + enterprise);
                        if (EnterpriseChartIndicators.ContainsKey(enterprise))
                        {
                            bool isEnterpriseConsentActive = EnterpriseChartIndicators[enterprise];
                            var practMap = entMap[enterprise];
                            // The info line is built before the condition is tested. It indexes
                            // ExternalSystemsMap and EnterpriseMap, so an id missing from either
                            // throws even for an enterprise that would pass, and the catch below
                            // then returns false.
                            string info = string.Format("   ExternalSystem: {0}, Enterpise: {1}, PracticeCount: {2}, EC: {3}", ExternalSystemsMap[extSystem], EnterpriseMap[enterprise], practMap.Count, isEnterpriseConsentActive);

                            if (isEnterpriseConsentActive && practMap.Count > 1)
                            {
                                success = false;
                                StringBuilder sb = new StringBuilder(info);
                                foreach (string consentId in practMap.Keys)
                                {
                                    var htDto = practMap[consentId];

                                    // The inner map's keys are practice ids, so PracticeMap is
                                    // indexed with them. Each entry appears as ",
                                    // name[practiceId:ruleId]", for example ", North[P1:12]".
                                    sb.AppendFormat(", {0}[{1}:{2}]", PracticeMap[consentId], consentId, htDto.RuleId);

                                    BadPolicyList.Add(htDto);
                                    Trace.WriteLine("   " + htDto.ToString());
                                }
                                Trace.WriteLine(sb.ToString());
                                Logger.Error(sb.ToString());
                            }
                        }
                        else
                        {
                            Trace.WriteLine("   Enterprise does not have enterprise_prefs row.");
                        }

                    }
                }


            }
            catch (Exception ex)
            {
                Logger.Error(ex.Message);
                Trace.Write(ex);
                success = false;
            }
            return success;
        }
       
        /// <summary>
        /// Clears the static consentMap, then adds each of this person's hie_consent rows through
        /// AddToConsentyMap. GUID and integer columns are turned into text so they can serve as
        /// keys and be matched later.
        /// </summary>
        private void GetHieConsents()
        {
            HieConsentTableDto.consentMap.Clear();

            using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartDataTable dataTable = new SmartDataTable(
                   @"select * from hie_consent with (nolock) where person_id = @personid",
                   dbClient,
                   new SmartParam("@personid", PersonId)
                   );


                foreach (SmartRow row in dataTable)
                {

                    string enterpriseId = row["enterprise_id"].GetString();
                    string practiceId = row["practice_id"].GetString();
                    string personId = row["person_id"].GetSysGuid().ToString();
                    string permissionId = row["effect_code"].GetString();
                    string ruleId = row["rule_id"].GetInt32Safe().ToString();
                    string uniqId = row["uniq_id"].GetSysGuid().ToString();
                    string externalSystemId = row["external_system_id"].GetInt32Safe().ToString();

                    var hcDto = new HieConsentTableDto{
                        UniqId = uniqId.ToString(),
                        EnterpriseId = enterpriseId,
                        PracticeId = practiceId,
                        PersonId = personId,
                        EffectCode = permissionId,
                        ExternalSystemId = externalSystemId,
                        RuleId = ruleId
                    };
                    hcDto.AddToConsentyMap();
                }

            }

        }
        /// <summary>
        /// Clears the static policyMap and loads every hie_consent_policy row. The table is not
        /// filtered by person, enterprise or external system.
        /// </summary>
        private void GetHieConsentPolicyies()
        {
            HieConsentPolicyTableDto.policyMap.Clear();

            using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartDataTable dataTable = new SmartDataTable(
                    @"select * from hie_consent_policy with (nolock)",
                    
                    dbClient
                    );


                foreach (SmartRow row in dataTable)
                {
                   
                    string ruleId = row["rule_id"].GetInt32Safe().ToString();
                    string enterpriseId = row["enterprise_id"].GetString();
                    string practiceId = row["practice_id"].GetString();
                    string defEffCode = row["default_effect_code"].GetString();
                    string externalSystemId = row["external_system_id"].GetInt32Safe().ToString();

                    var hcpDto = new HieConsentPolicyTableDto
                    {
                        RuleId = ruleId,
                        EnterpriseId = enterpriseId,
                        PracticeId = practiceId,
                        DefaultEffectCode = defEffCode,
                        ExternalSystemId = externalSystemId
                    };

                    hcpDto.AddToPolicyMap();
                   

                }

            }

        }
    }
}
