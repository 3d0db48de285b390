/*
 * Test helpers that seed and clean up database rows for interface unit tests, and read back
 * person, payer, encounter and provider values so tests can check them. Each helper opens its own
 * client through CreateDBHelpersDatabaseClient, runs parameterized SQL or commits a business-layer
 * collection, and disposes the client before it returns. Setup methods such as AddConsentPolicy,
 * AddHieConsent and AddOutboundReferralRecipient return the generated ids that the matching Remove
 * methods take. Cleanup deletes child rows before the rows they point to, and the referral helpers
 * clear earlier rows for the same email before inserting new ones.
 */
using System;
using System.Data;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.UnitTest
{
    public partial class DBHelpers
    {
        #region Person Payer

        /// <summary>
        /// Works in two steps: finds the person id mapped to a fixed external id under external
        /// system "2210", then reads def_cob from the person_payer row for that person and the
        /// given payer. The payerId argument does not affect the person lookup.
        /// </summary>
        internal static int GetPersonPayerIn1DefCob(string payerId)
        {
            int defCob;
            Guid personId;
            using (var dbHelper = CreateDBHelpersDatabaseClient())
            {
                // The format string "{0}" returns its argument unchanged, so the external id
                // searched is exactly "test2fri2".
                personId = dbHelper.ExecuteSmartValue("SELECT person_id FROM person_external_xref WHERE external_id = @external_id AND external_system_id = @external_system_id",
                    new SmartParam("@external_id", string.Format("{0}", "test2fri2")),
                    new SmartParam("@external_system_id", "2210")).GetSysGuid();

                defCob = dbHelper.ExecuteSmartValue("SELECT def_cob FROM person_payer WHERE payer_id = @payer_id and person_id = @person_id ",
                    new SmartParam("@payer_id", payerId),
                    new SmartParam("@person_id", personId)).GetInt32();

            }
            return defCob;
        }

        /// <summary>
        /// Counts person_payer rows whose policy number is the test last name with "1" or "2"
        /// appended. For example, last name "Abc" matches "Abc1" and "Abc2", so a result of 2 means
        /// one row was stored for each.
        /// </summary>
        internal static int GetPersonPayerMultipleIn1Count()
        {
            int count;
            using (var dbHelper = CreateDBHelpersDatabaseClient())
            {
                count = dbHelper.ExecuteSmartValue("SELECT count(*) FROM person_payer WHERE policy_nbr in (@policyNbr1, @policyNbr2)",
                    new SmartParam("@policyNbr1", Helpers.LastName + "1"),
                    new SmartParam("@policyNbr2", Helpers.LastName + "2")).GetInt32();
            }
            return count;
        }

		#endregion Person Payer

        #region Person

        /// <summary>
        /// The test last name with "35814" appended is used as the external id under system "2210".
        /// Returns null when GetPersonId finds no mapping. Otherwise it returns a table of marital
        /// status and ethnicity id for that person.
        /// </summary>
        internal static SmartDataTable GetPersonEthnicityAndMaritalStatusInfo()
        {
            var lastName = $"{Helpers.LastName}35814";
            var personId = GetPersonId(lastName, "2210");
            if (!personId.HasValue)
                return null;

            using (var dbHelper = CreateDBHelpersDatabaseClient())
            {
                var cmd = "select marital_status, ethnicity_id from person where person_id = @person_id ";
                var results = new SmartDataTable(cmd, dbHelper, new SmartParam("@person_id", personId.Value));
                return results;
            }
        }
        #endregion Person

        #region Person External XRef

        /// <summary>
        /// Maps an external id and external system to the internal person id.
        /// GetNullableSysGuidSafe gives a nullable result, and callers such as
        /// GetPersonEthnicityAndMaritalStatusInfo check HasValue before using it.
        /// </summary>
        internal static Guid? GetPersonId(string externalId, string externalSystemId)
        {
            Guid? personId;
            using (var dbHelper = CreateDBHelpersDatabaseClient())
            {
                personId = dbHelper.ExecuteSmartValue("SELECT person_id FROM person_external_xref WHERE external_id = @external_id AND external_system_id = @external_system_id",
                    new SmartParam("@external_id", externalId),
                    new SmartParam("@external_system_id", externalSystemId)).GetNullableSysGuidSafe();
            }
            return personId;
        }

        #endregion
        #region Encounter

        /// <summary>
        /// Resolves the external encounter id to the internal encounter id under system "2210",
        /// then counts encounter_payer rows for that encounter. The local is named defCob, but it
        /// holds a row count.
        /// </summary>
        internal static int GetEncPayerCount(string extEncId)
        {
            int defCob;
            Guid interEncId;

            using (var dbHelper = CreateDBHelpersDatabaseClient())
            {
                // The descending row_timestamp order puts the most recent mapping first when one
                // external id has been mapped more than once.
                interEncId = dbHelper.ExecuteSmartValue("SELECT internal_rec_id FROM intrf_enc_xref WHERE external_rec_id = @external_rec_id AND external_system_id = @external_system_id order by row_timestamp desc",
                    new SmartParam("@external_rec_id", extEncId),
                    new SmartParam("@external_system_id", "2210")).GetSysGuid();

                defCob = dbHelper.ExecuteSmartValue("SELECT count(*) FROM encounter_payer WHERE enc_id = @enc_id ",
                    new SmartParam("@enc_id", interEncId)).GetInt32();

            }
            return defCob;

        }

        #endregion Encounter

        /// <summary>
        /// Unlike GetEncPayerCount, the id given here is matched straight against
        /// encounter_diags.enc_id with no cross-reference lookup, so callers must pass the internal
        /// encounter id.
        /// </summary>
        internal static int GetEncDiagsCount(string encId)
        {
            int count;
            using (var dbHelper = CreateDBHelpersDatabaseClient())
            {
                count = dbHelper.ExecuteSmartValue("SELECT count(*) FROM encounter_diags WHERE enc_id = @enc_id ",
                    new SmartParam("@enc_id", encId)).GetInt32();
            }
            return count;
        }
        #region Provider Mstr
        /// <summary>
        /// Selects the day phone fields for every person whose first name is the fixed test value,
        /// so the table can hold more than one row if several such persons exist.
        /// </summary>
        internal static SmartDataTable GetPersonWorkPhoneInfo()
        {
            using (var dbHelper = CreateDBHelpersDatabaseClient())
            {
                var cmd =
                    "select day_phone_comment, day_phone, day_phone_ext from person where first_name =@personName ";
                var results = new SmartDataTable(cmd, dbHelper,
                             new SmartParam("@personName", "Father_Run_ADTA28EmptyInsuranceID"));
                return results;
            }

        }

        /// <summary>
        /// Counts provider_mstr rows that are not marked deleted ('N') and whose national provider
        /// id equals the argument.
        /// </summary>
        internal static int GetExternalIdCount(string externalID)
        {
            int count;
            using (var dbHelper = CreateDBHelpersDatabaseClient())
            {
                count = dbHelper.ExecuteSmartValue("SELECT count(*) FROM provider_mstr WHERE delete_ind = 'N' AND national_provider_id = @enc_id ",
                    new SmartParam("@enc_id", externalID)).GetInt32();
            }
            return count;
        }

        #endregion

        #region Person Table Updates

        /// <summary>
        /// Reads the first row for the fixed first name and the test last name. Returns true only
        /// when the primary care provider id reads as Guid.Empty and the middle name is null or
        /// empty, so a row with either value set gives false.
        /// </summary>
        internal static bool IsMiddleNameAndPcPBlank()
        {
            SmartDataTable dt;
            bool result;
            using (var dbHelper = CreateDBHelpersDatabaseClient())
            {
                dt = new SmartDataTable("SELECT primarycare_prov_id, middle_name FROM person WHERE last_name=@lastName and first_name=@firstName", dbHelper,
                    new SmartParam("@firstName", "Run_ADTA28"),
                    new SmartParam("@lastName", Helpers.LastName));
                 result = ((SmartValue)dt[0]["primarycare_prov_id"]).GetSysGuidSafe() == Guid.Empty && string.IsNullOrEmpty(((SmartValue)dt[0]["middle_name"]).GetString());
            }
            return result;
        }

        #endregion Person Table Updates End

        /// <summary>
        /// Every helper in this class gets its connection here. Each call builds a new client from
        /// the DSN, login and password held by DBInfo.Instance, with an InstanceMgr named after
        /// this class.
        /// </summary>
        public static DatabaseClient CreateDBHelpersDatabaseClient()
        {
            return new DatabaseClient(new InstanceMgr($"{nameof(DBHelpers)}"), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password);
        }

        /// <summary>
        /// Creates one consent policy with a caller-chosen rule id and returns that id. It then
        /// adds detail rows: two DocConsentValueCode rows ("Y" and "N") always, plus two
        /// DocConsentActionCode rows when enforceLocally is true. That gives four detail rows with
        /// local enforcement and two without. levelCode defaults to "P" and effectCode to "N".
        /// </summary>
        internal static int AddConsentPolicy(AgentInfo agentInfo, string practiceId, bool enforceLocally, ConsentModelType consentModelType, string levelCode = null, string effectCode = null)
        {
            int ruleId;
            using (var dbHelper = CreateDBHelpersDatabaseClient())
            {
                // IDENTITY_INSERT is turned on through this client before the commit on the same
                // client, so the RuleId set below can be written into the table's identity column.
                dbHelper.ExecuteNonQuery("SET IDENTITY_INSERT hie_consent_policy ON");
                var policyCollection = new HieConsentPolicyCollection(agentInfo);

                var policy = policyCollection.New();

                // Random.Next(int.MaxValue) returns a value from 0 to int.MaxValue - 1.
                policy.RuleId = Helpers.Random.Next(int.MaxValue); // using a big random number so we don't need to select from the DB afterwards.
                policy.PracticeId = practiceId;
                policy.EnterpriseId = "00001";
                policy.Description = "Test " + DateTime.Now;
                policy.LevelCode = levelCode ?? "P";
                policy.ConsentTypeCode = "P";
                policy.DefaultEffectCode = effectCode ?? "N";
                policy.EnforceLocallyInd = enforceLocally ? "Y" : "N";
                policy.ExternalSystemId = Convert.ToInt32(agentInfo.ExternalSystemID);
                // Maps the enum to the stored schema code: BBPC becomes "BPPC", XACML becomes
                // "XACML", and any other value becomes "HL7". GetPolicy uses the same mapping when
                // it reads policies back.
                policy.ConsentModelType = consentModelType == ConsentModelType.BBPC ? "BPPC" : consentModelType == ConsentModelType.XACML ? "XACML" : "HL7";
                policy.CreatedBy = policy.ModifiedBy = 0;

                policyCollection.AddToCollection(policy);

                policyCollection.Commit(dbHelper);

                // Each AddConsentPolicyDetail call opens its own client, so the detail rows are
                // committed separately from the policy commit above and only after it.
                AddConsentPolicyDetail(agentInfo, policy.RuleId, "Y"); // adding for the doc consent value code.
                AddConsentPolicyDetail(agentInfo, policy.RuleId, "N"); // adding for the doc consent value code.

                if (enforceLocally)
                {
                    AddConsentPolicyDetail(agentInfo, policy.RuleId, "Y", "DocConsentActionCode");
                    AddConsentPolicyDetail(agentInfo, policy.RuleId, "N", "DocConsentActionCode");
                }

                ruleId = policy.RuleId;
            }

            return ruleId;
        }

        /// <summary>
        /// Loads every rule id for the practice. For each rule it deletes the detail rows before
        /// the policy row, so no detail is left pointing at a removed rule. Rows in hie_consent are
        /// not touched here, while RemoveHieConsentRule does clear them.
        /// </summary>
        internal static void RemoveAllHieConsentRulesForPractice(string practiceId)
        {
            using (var dbHelper = CreateDBHelpersDatabaseClient())
            {
                using (var rules = new SmartDataTable("SELECT rule_id FROM hie_consent_policy WHERE practice_id = @practiceId", dbHelper, new SmartParam("@practiceId", practiceId)))
                {
                    for (var i = 0; i < rules.Count; i++)
                    {
                        dbHelper.ExecuteNonQuery("DELETE FROM hie_consent_policy_detail WHERE rule_id = @ruleId",
                            new SmartParam("@ruleId", rules[i]["rule_id"].GetInt32()));

                        dbHelper.ExecuteNonQuery("DELETE from hie_consent_policy WHERE rule_id = @ruleId",
                            new SmartParam("@ruleId", rules[i]["rule_id"].GetInt32()));
                    }
                }
            }
        }

        /// <summary>
        /// Calls AddConsentPolicy with level code "G", local enforcement and the HL7 model. The
        /// created rule id is not returned.
        /// </summary>
        internal static void AddGlobalHieConsentPolicy(AgentInfo agentInfo, string practiceId, bool enforceLocally, ConsentModelType consentModelType)
        {
            AddConsentPolicy(agentInfo, practiceId, true, ConsentModelType.HL7, "G");
        }

        /// <summary>
        /// Deletes the 'G'-level policy rows whose external_system_id equals the argument. Their
        /// hie_consent_policy_detail rows are not deleted.
        /// </summary>
        internal static void RemoveAllGlobalConsentPoliciesForExternalId(string externalId)
        {
            using (var dbHelper = CreateDBHelpersDatabaseClient())
            {
                dbHelper.ExecuteNonQuery("DELETE FROM hie_consent_policy WHERE level_code = 'G' AND external_system_id = @externalId",
                    new SmartParam("@externalId", externalId));
            }
        }

        /// <summary>
        /// Removes one rule completely, working from the rows that refer to it up to the policy
        /// itself: consents first, then policy details, then the policy row.
        /// </summary>
        internal static void RemoveHieConsentRule(int ruleId)
        {
            using (var dbHelper = CreateDBHelpersDatabaseClient())
            {
                dbHelper.ExecuteNonQuery("DELETE FROM hie_consent WHERE rule_id = @ruleId",
                    new SmartParam("@ruleId", ruleId));

                dbHelper.ExecuteNonQuery("DELETE FROM hie_consent_policy_detail WHERE rule_id = @ruleId",
                    new SmartParam("@ruleId", ruleId));

                dbHelper.ExecuteNonQuery("DELETE from hie_consent_policy WHERE rule_id = @ruleId",
                    new SmartParam("@ruleId", ruleId));
            }
        }

        /// <summary>
        /// Links a person to a consent policy through RuleId, using the given effect code. The
        /// UniqId is generated on the client before the commit, so the returned id needs no
        /// read-back from the database.
        /// </summary>
        internal static Guid AddHieConsent(AgentInfo agentInfo, Guid personId, string practiceId, int consentPolicyId, string effectCode)
        {
            Guid hieConsentId;
            using (var dbHelper = CreateDBHelpersDatabaseClient())
            {
                var consentCollection = new HieConsentCollection(agentInfo);

                var consent = consentCollection.New();
                consent.UniqId = Guid.NewGuid();
                consent.PersonId = personId;
                consent.DocumentInd = "N";
                consent.CreatedBy = consent.ModifiedBy = 0;
                consent.EnterpriseId = "00001";
                consent.PracticeId = practiceId;
                consent.ExternalSystemId = Convert.ToInt32(agentInfo.ExternalSystemID);
                consent.EffectCode = effectCode;
                consent.RuleId = consentPolicyId;

                consentCollection.AddToCollection(consent);
                consentCollection.Commit(dbHelper);

                hieConsentId = consent.UniqId;
            }
            return hieConsentId;
        }

        /// <summary>
        /// Adds the consent policy detail
        /// </summary>
        /// <param name="agentInfo">The agent information</param>
        /// <param name="consentPolicyId">
        /// The consent policy id.
        /// </param>
        /// <param name="ruleEffectCode">
        /// The rule effect code
        /// </param>
        /// <param name="category">
        /// Category is optional, normally it is DocConsentValueCode, for override values it is must be DocConsentActionCode
        /// </param>
        public static void AddConsentPolicyDetail(AgentInfo agentInfo, int consentPolicyId, string ruleEffectCode, string category = null)
        {
            // Both Key and Value store the same effect code. For example, ruleEffectCode "Y" with
            // no category gives one DocConsentValueCode row with key "Y" and value "Y".
            using (var dbHelper = CreateDBHelpersDatabaseClient())
            {
                var consentPolicyDetailCollection = new HieConsentPolicyDetailCollection(agentInfo);

                var consentPolicyDetail = consentPolicyDetailCollection.New();
                consentPolicyDetail.UniqId = Guid.NewGuid();
                consentPolicyDetail.RuleId = consentPolicyId;
                consentPolicyDetail.Category = category == null ? "DocConsentValueCode" : category;
                consentPolicyDetail.Key = ruleEffectCode;
                consentPolicyDetail.Value = ruleEffectCode;

                consentPolicyDetail.CreatedBy = consentPolicyDetail.ModifiedBy = 0;

                consentPolicyDetailCollection.AddToCollection(consentPolicyDetail);
                consentPolicyDetailCollection.Commit(dbHelper);
            }
        }

        /// <summary>
        /// Reads policies for the rule code under a fixed practice id "0001" and the external
        /// system of a new test agent, then returns the first match.
        /// </summary>
        internal static HieConsentPolicy GetPolicy(string ruleCode, ConsentModelType consentModelType)
        {
            var agentInfo = Helpers.CreateTestAgentInfo();
            var schemaCode = consentModelType == ConsentModelType.BBPC ? "BPPC" : consentModelType == ConsentModelType.XACML ? "XACML" : "HL7";
            var collection = new HieConsentPolicyCollection(agentInfo, ruleCode, "0001", Convert.ToInt32(agentInfo.ExternalSystemID), schemaCode);
            return collection[0];
        }

        /// <summary>
        /// Same as the other overload, but the practice id comes from the agent's "Practice_Id"
        /// option and the external system comes from the given agent.
        /// </summary>
        internal static HieConsentPolicy GetPolicy(AgentInfo agentInfo, string ruleCode, ConsentModelType consentModelType)
        {
            var practiceId = agentInfo.Options["Practice_Id"].GetString();
            var schemaCode = consentModelType == ConsentModelType.BBPC ? "BPPC" : consentModelType == ConsentModelType.XACML ? "XACML" : "HL7";
            var collection = new HieConsentPolicyCollection(agentInfo, ruleCode, practiceId, Convert.ToInt32(agentInfo.ExternalSystemID), schemaCode);
            return collection[0];
        }

        #region Referral Recipients

        /// <summary>
        /// Used to add email recipients in the referral management system.  
        ///      This is used indirectly by posting messages to other emails.
        /// </summary>
        public static Guid AddOutboundReferralRecipient(string email, HieRecipientType recipientType, int externalSystemId)
        {
            // Uses withOrg = true and deleted = false. A PROVIDER recipient added this way
            // therefore also gets the external practice rows.
            return AddOutboundReferralRecipient(email, recipientType, externalSystemId, true, false);
        }

        /// <summary>
        /// Clears any earlier rows for this email, inserts the hie_recipient row and then the
        /// outbound_referral_rcpt row that points to it. When an external practice id applies, it
        /// also seeds the external_practice row and its cross-reference row under practice "0001".
        /// Returns the new outbound row id.
        /// </summary>
        public static Guid AddOutboundReferralRecipient(string email, HieRecipientType recipientType, int externalSystemId, bool withOrg, bool deleted)
        {
            Guid id;
            using (var db = CreateDBHelpersDatabaseClient())
            {
                RemoveReferralRecipients(db, email);

                var emailId = AddHieRecipient(db, email, recipientType, externalSystemId.ToString());

                string externalPracticeId = null;

                // For now only getting files with external practice id exact match.
                if (recipientType == HieRecipientType.PRACTICE || (recipientType == HieRecipientType.PROVIDER && withOrg == true))
                {
                    externalPracticeId = "0001";
                }

                id = Guid.NewGuid();
                // The external practice id is passed with an explicit string type and input
                // direction, because its value is null for recipients without an organization.
                // Provider recipients store ProviderId and all others store Guid.Empty.
                db.ExecuteNonQuery(@"
                        INSERT INTO outbound_referral_rcpt (uniq_id, practice_id, external_practice_id, provider_id, email_id, delete_ind, created_by, modified_by)
                        VALUES (@id, @practiceId, @externalPracticeId, @providerId, @emailId, @deleteInd, 0, 0)",
                                   new SmartParam("@id", id),
                                   new SmartParam("@practiceId", "0001"), // matching with practice in Oasis
                                   new SmartParam("@externalPracticeId", externalPracticeId, typeof(string), ParameterDirection.Input),
                                   new SmartParam("@providerId", recipientType == HieRecipientType.PROVIDER ? ProviderId : Guid.Empty),
                                   new SmartParam("@emailId", emailId),
                                   new SmartParam("@deleteInd", deleted ? "Y" : "N"));

                if (!String.IsNullOrEmpty(externalPracticeId))
                {
                    // These inserts use fixed practice id "0001", matching the practice id on the
                    // outbound row. RemoveReferralRecipients deletes both rows again on every
                    // call.
                    db.ExecuteNonQuery(@"INSERT INTO external_practice 
                            (practice_id, practice_name, address_line_1, city, state, zip, county_id, country_id, phone, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp)
                            VALUES (@practiceId, 'Maple Street Clinic', '100 Example Road', 'Springfield', 'PA', '12345', 'C330A2B2-7A46-4B57-89E0-1EDDDC39B877', '27D8D5ED-370B-48F6-ADED-31F90B439064', '1234567890', 'N', 0, GETDATE(), 0, GETDATE())",
                        new SmartParam("@practiceId", "0001"));

                    db.ExecuteNonQuery(
                        @"INSERT INTO intrf_ext_practice_xref
                            (external_system_id, internal_rec_id, external_rec_id, created_by, create_timestamp, modified_by, modify_timestamp)
                            VALUES (@externalSystemId, @practiceId, '1.2.3.4.5', 0, GETDATE(), 0, GETDATE())",
                        new SmartParam("@externalSystemId", externalSystemId),
                        new SmartParam("@practiceId", "0001"));
                }
            }

            return id;
        }

        public static Guid AddInboundReferralRecipient(string email)
        {
            // Defaults to a PROVIDER recipient under external system "2210", not deleted, using
            // the default ProviderId.
            return AddInboundReferralRecipient(email, HieRecipientType.PROVIDER, "2210", false, null);
        }

        public static Guid AddInboundReferralRecipient(string email, string externalSystemId)
        {
            return AddInboundReferralRecipient(email, HieRecipientType.PROVIDER, externalSystemId, false, null);
        }

        /// <summary>
        /// Same pattern as the outbound helper: clears earlier rows for the email, adds the
        /// hie_recipient row, then inserts the inbound_referral_rcpt row under enterprise "00001"
        /// and practice "0001". It also adds an email_credentials row for the same email id.
        /// provider_Id falls back to ProviderId as a string when null.
        /// </summary>
        public static Guid AddInboundReferralRecipient(string email, HieRecipientType recipientType, string externalSystemId, bool deleted, string provider_Id = null)
        {
            Guid id;
            using (var db = CreateDBHelpersDatabaseClient())
            {
                RemoveReferralRecipients(db, email);

                var emailId = AddHieRecipient(db, email, recipientType, externalSystemId);

                id = Guid.NewGuid();
                db.ExecuteNonQuery(@"
                        INSERT INTO inbound_referral_rcpt (uniq_id, enterprise_id, practice_id, email_id, delete_ind, provider_id, created_by, modified_by)
                        VALUES (@id, @enterpriseId, @practiceId, @emailId, @deleteInd, @providerId, 0, 0)",
                    new SmartParam("@id", id),
                    new SmartParam("@enterpriseId", "00001"), // matching with enterprise and practice in Oasis
                    new SmartParam("@practiceId", "0001"),
                    new SmartParam("@emailId", emailId),
                    new SmartParam("@deleteInd", deleted ? "Y" : "N"),
                    new SmartParam("@providerId", provider_Id ?? ProviderId.ToString()));

                // The credentials row gets its own new uniq_id. It is tied to the recipient only
                // through email_id, which is how RemoveReferralRecipients finds and deletes it.
                db.ExecuteNonQuery(@"
                        INSERT INTO email_credentials (uniq_id, email_id, server_address, user_name, password, secure_ind, created_by, modified_by)
                        VALUES (@id, @emailId, 'tcp://localhost', 'user name', 'pw', 'N', 0, 0)",
                    new SmartParam("@id", Guid.NewGuid()),
                    new SmartParam("@emailId", emailId));
            }
            return id;
        }

        /// <summary>
        /// Inserts the shared recipient row and returns its new id. Callers store this id as
        /// email_id in the referral and credential tables. Any type other than PROVIDER is stored
        /// as "PRACTICE".
        /// </summary>
        private static Guid AddHieRecipient(DatabaseClient db, string email, HieRecipientType recipientType, string externalSystemId)
        {
            var emailId = Guid.NewGuid();
            db.ExecuteNonQuery(@"INSERT INTO hie_recipient (id, email, created_by, modified_by, recipient_type, external_system_id) VALUES (@id, @email, 0, 0, @recipientType, @externalSystemId)",
                new SmartParam("@id", emailId),
                new SmartParam("@email", email),
                new SmartParam("@recipientType", recipientType == HieRecipientType.PROVIDER ? "PROVIDER" : "PRACTICE"),
                new SmartParam("@externalSystemId", externalSystemId));
            return emailId;
        }

        public static void RemoveReferralRecipients(string email)
        {
            using (var db = CreateDBHelpersDatabaseClient())
            {
                RemoveReferralRecipients(db, email);
            }
        }

        /// <summary>
        /// Looks up the recipient id for the email, then deletes that recipient and every referral
        /// and credential row keyed by it. The external_practice and cross-reference rows for
        /// practice "0001" are deleted on every call, whatever email is given. The id is read
        /// before any delete, so the order of the deletes that follow does not change which rows
        /// they match.
        /// </summary>
        internal static void RemoveReferralRecipients(DatabaseClient db, string email)
        {
            var emailId = db.ExecuteSmartValue("SELECT id FROM hie_recipient WHERE email = @email", new SmartParam("@email", email)).GetSysGuidSafe();

            db.ExecuteNonQuery("DELETE FROM hie_recipient WHERE id = @emailId", new SmartParam("@emailId", emailId));
            db.ExecuteNonQuery("DELETE FROM external_practice WHERE practice_id = @practiceId", new SmartParam("@practiceId", "0001"));
            db.ExecuteNonQuery("DELETE FROM intrf_ext_practice_xref WHERE internal_rec_id = @practiceId", new SmartParam("@practiceId", "0001"));
            db.ExecuteNonQuery("DELETE FROM outbound_referral_rcpt WHERE email_id = @emailId", new SmartParam("@emailId", emailId));
            db.ExecuteNonQuery("DELETE FROM inbound_referral_rcpt WHERE email_id = @emailId", new SmartParam("@emailId", emailId));
            db.ExecuteNonQuery("DELETE FROM email_credentials WHERE email_id = @emailId", new SmartParam("@emailId", emailId));
        }

        public static void RemoveInboundReferralRecipients()
        {
            using (DatabaseClient db = CreateDBHelpersDatabaseClient())
            {
                RemoveInboundReferralRecipients(db);
            }
        }

        /// <summary>
        /// Runs the same three deletes for ProviderId and then for SecondProviderId. Each time,
        /// hie_recipient and email_credentials are deleted through a subquery on
        /// inbound_referral_rcpt, so the inbound rows must be deleted last. If they were deleted
        /// first, the subqueries would find nothing and the other rows would stay behind.
        /// </summary>
        internal static void RemoveInboundReferralRecipients(DatabaseClient db)
        {
            // The external test agent only is known by enterprise id, practice id and external system id.  
            // Because of issues in some tests that add / remove emails for the same external agent we need to 
            //      use the provider id to match the records and emails to remove.  The provider id is always the same.

            db.ExecuteNonQuery(@"DELETE FROM hie_recipient WHERE id IN (SELECT email_id FROM inbound_referral_rcpt WHERE provider_id = @providerId AND practice_id = @practiceId)",
                new SmartParam("@providerId", ProviderId),
                new SmartParam("@practiceId", "0001"));

            db.ExecuteNonQuery(@"DELETE FROM email_credentials WHERE email_id IN (SELECT email_id FROM inbound_referral_rcpt WHERE provider_id = @providerId AND practice_id = @practiceId)",
                new SmartParam("@providerId", ProviderId),
                new SmartParam("@practiceId", "0001"));

            db.ExecuteNonQuery(@"DELETE FROM inbound_referral_rcpt WHERE provider_id = @providerId AND practice_id = @practiceId",
                new SmartParam("@providerId", ProviderId),
                new SmartParam("@practiceId", "0001"));
            // second provider
            db.ExecuteNonQuery(@"DELETE FROM hie_recipient WHERE id IN (SELECT email_id FROM inbound_referral_rcpt WHERE provider_id = @providerId AND practice_id = @practiceId)",
                new SmartParam("@providerId", SecondProviderId),
                new SmartParam("@practiceId", "0001"));
            db.ExecuteNonQuery(@"DELETE FROM email_credentials WHERE email_id IN (SELECT email_id FROM inbound_referral_rcpt WHERE provider_id = @providerId AND practice_id = @practiceId)",
              new SmartParam("@providerId", SecondProviderId),
              new SmartParam("@practiceId", "0001"));
            db.ExecuteNonQuery(@"DELETE FROM inbound_referral_rcpt WHERE provider_id = @providerId AND practice_id = @practiceId",
                new SmartParam("@providerId", SecondProviderId),
                new SmartParam("@practiceId", "0001"));
        }
        #endregion Referral Recipients


        /// <summary>
        /// Unlike the other helpers, this uses the agent's own client. It builds a pending XDS
        /// document for the person with the default ProviderId, commits it, then registers and
        /// commits a cross-reference job for the document id on the same client. It returns the
        /// in-memory document object.
        /// </summary>
        internal static HieDocument AddHieDocumentToDatabase(AgentInfo agentInfo, Guid personId, string profile = null)
        {
            HieDocument returnHieDocument;
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                var hieDocumentCollection = new HieDocumentCollection(agentInfo);
                HieDocument document = hieDocumentCollection.New();
                document.Author = "UnitTests";
                document.Content = System.Text.Encoding.UTF8.GetBytes("SomeContent");
                document.CreationTime = DateTime.Now;
                document.CreatedBy = 0;
                document.ModifiedBy = document.CreatedBy;
                document.Description = "UnitTests";
                document.DocumentId = Guid.NewGuid();
                document.EnterpriseId = "00001";
                document.PracticeId = "0001";
                document.Format = "CDAR2/IHE 1.0";
                document.PersonId = personId;
                document.ProviderId = ProviderId;
                document.Source = "XDS";
                document.Status = "PENDING";
                document.Type = "Type";
                document.HieId = System.Guid.NewGuid().ToString();
                document.InterfaceId = agentInfo.Id;
                document.Profile = profile;
                // When the document has no view history yet, one entry is attached before the
                // commit, with object type "H" and the document's id, description, practice,
                // enterprise and person.
                if (document.ViewHistoryCollection == null)
                {

                    document.ViewHistoryCollection = new ViewHistoryCollection(agentInfo, document);
                    var newViewHistory = document.ViewHistoryCollection.New();
                    newViewHistory.CategoryId = new Guid("2BC076B2-86FC-44A8-8890-B567D22AD7FD"); // CCDS category id
                    newViewHistory.ObjectId = document.DocumentId.ToString();
                    newViewHistory.ObjectType = "H";
                    newViewHistory.ObjectDescription = document.Description;
                    newViewHistory.PracticeId = document.PracticeId;
                    newViewHistory.EnterpriseId = document.EnterpriseId;
                    newViewHistory.PersonId = document.PersonId;
                    document.ViewHistoryCollection.AddToCollection(newViewHistory);
                }

                hieDocumentCollection.AddToCollection(document);

                hieDocumentCollection.Commit(db);

                // The document id is used both as the value and as its string key in the
                // HieDocumentId cross reference. The job is committed right away, so the mapping
                // exists when the method returns.
                agentInfo.CrossReferenceManager.AddJob(
                    new NGValue(document.DocumentId), document.DocumentId.ToString(),
                    CrossReferenceManager.CrossReferenceType.HieDocumentId);
                agentInfo.CrossReferenceManager.CommitJobs(db);

                returnHieDocument = document;
            }
            return returnHieDocument;
        }
    }
}
