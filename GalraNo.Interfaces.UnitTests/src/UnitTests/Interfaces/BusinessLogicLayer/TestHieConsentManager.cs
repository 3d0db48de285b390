/*
 * Integration tests that run HieConsentManager against a live database. Each test seeds consent
 * policies, persons, patient consents or enterprise-chart flags through DBHelpers, calls one
 * manager method, and checks the boolean, policy, count, log text or exception it returns. SetUp
 * builds a fresh AgentInfo, hands it to a new manager and clears leftover rows. TearDown clears
 * them again. The agentInfo instance is shared state: tests that change its ExternalSystemID also
 * change which external id later seeding and cleanup use.
 */
using System;
using System.Linq;
using NUnit.Framework;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.Audit;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Core;
using GalraNo.Interfaces.Common.Fts;
using GalraNo.Hie.TestFramework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
    /// <summary>
    /// Healtheway Interoperability - SPN 8282
    /// </summary>
    [TestFixture]
    public class TestHieConsentManager
    {
        private AgentInfo agentInfo;
        /// <summary>
        /// Random().Next(9999) yields 0 to 9998, so the id is a short numeric string such as "42".
        /// It is fixed when the fixture object is created, and CleanDatabase uses it to find the
        /// practice rules to delete.
        /// </summary>
        private string randomPracticeId = new Random().Next(9999).ToString();
        private HieConsentManager sut;

        /// <summary>
        /// The order matters: the agent must exist before the manager is built around it, and
        /// cleanup reads agentInfo.ExternalSystemID, so it runs last.
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            InitAgent();
            sut = new HieConsentManager(agentInfo);
            CleanDatabase();
        }

        /// <summary>
        /// Builds the shared test agent and overrides two options, each stored as a string wrapped
        /// in NGValue.
        /// </summary>
        public void InitAgent()
        {
            agentInfo = Helpers.CreateTestAgentInfo();
            agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
            agentInfo.Options["External_System_Name"] = new NGValue("Sunquest");
        }

        /// <summary>
        /// Deletes the test patient by Helpers.LastName, every practice rule under
        /// randomPracticeId, and global policies for whatever ExternalSystemID the agent holds at
        /// the moment of the call. A test that changed the id to "123" or "2220" is therefore
        /// cleaned up under that changed id.
        /// </summary>
        private void CleanDatabase()
        {
            DBHelpers.RemovePatient(Helpers.LastName);
            DBHelpers.RemoveAllHieConsentRulesForPractice(randomPracticeId);
            DBHelpers.RemoveAllGlobalConsentPoliciesForExternalId(agentInfo.ExternalSystemID);
        }

        /// <summary>
        /// Post test cleanup of the test data
        /// </summary>
        [TearDown]
        public void TearDown()
        {
            CleanDatabase();
        }


        [Test]
        public void NoRuleFound_ConsentIsGranted()
        {
            // Practice "1000" has no seeded rule, so this pins the rule that a missing practice
            // rule means consent is granted.
            Assert.AreEqual(true, sut.HasConsent("00001", "1000", Guid.NewGuid(), Convert.ToInt32(agentInfo.ExternalSystemID), ConsentType.Patient));
        }

        [Test]
        [ExpectedException(typeof(System.Exception))]
        public void MulitpleRulesFound_Error()
        {
            // Two rules for the same practice make the lookup ambiguous, and HasConsent is
            // expected to throw rather than pick one.
            DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId);
            DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId);
            sut.HasConsent("00001", randomPracticeId, Guid.NewGuid(), Convert.ToInt32(agentInfo.ExternalSystemID), ConsentType.Patient);

        }

        [Test]
        public void RuleHasRemoteEnforcement_ConsentGranted()
        {
            // The third argument false sets the flag on the seeded rule that this test relies on,
            // and with it HasConsent is expected to grant consent without reading any patient
            // data.
            DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId, false);
            Assert.AreEqual(true, sut.HasConsent("00001", randomPracticeId, Guid.NewGuid(), Convert.ToInt32(agentInfo.ExternalSystemID), ConsentType.Patient));
        }

        [Test]
        public void PatientHasNoConsentPolicy()
        {
            Guid pid = DBHelpers.AddPerson(agentInfo, Helpers.LastName, Helpers.LastName);
            // Setting the person's enterprise chart flag to "N" keeps the check on the practice
            // path rather than the enterprise path tested further down.
            DBHelpers.SetPersonEnterpriseChart(pid, "N");
            
            bool consent = sut.HasConsent("00001", "0001", pid, Convert.ToInt32(agentInfo.ExternalSystemID), ConsentType.Patient);
            // The expected value is derived from whatever practice-level FullPrevious policy the
            // database holds: consent equals true only when its DefaultEffectCode equals
            // Helpers.POLICY_EFFECT_YES. The test therefore follows the stored default instead of
            // a fixed answer.
            var policy = DBHelpers.GetPolicy(HieConsentRuleModel.Constants.POLICY_LEVEL_PRACTICE, ConsentModelType.FullPrevious);
            bool expected = policy.DefaultEffectCode == Helpers.POLICY_EFFECT_YES;
            Assert.AreEqual(expected, consent);
        }

        [Test]
        public void PatientHasSetAnEffectOnTheRule()
        {
            Guid pid = DBHelpers.AddPerson(agentInfo, Helpers.LastName, Helpers.LastName);
            DBHelpers.SetPersonEnterpriseChart(pid, "N");
            HieConsentPolicy policy = DBHelpers.GetPolicy(HieConsentRuleModel.Constants.POLICY_LEVEL_PRACTICE, ConsentModelType.FullPrevious);

            // A patient consent of "Y" recorded against the practice policy's rule id is expected
            // to override the policy default, so the result is true whatever that default is.
            DBHelpers.AddHieConsent(agentInfo, pid, "0001",policy.RuleId, "Y");
            bool consent = sut.HasConsent("00001", "0001", pid, Convert.ToInt32(agentInfo.ExternalSystemID), ConsentType.Patient);
            
            Assert.AreEqual(true, consent);
        }


        [Test]
        [ExpectedException(typeof(System.Exception))]
        public void GetPracticeConsentRuleThrowsForMultipleConsentRulesOfPractice()
        {
            DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId);
            DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId);
            sut.GetPracticeConsentRule(randomPracticeId,
                Convert.ToInt32(agentInfo.ExternalSystemID),
                ConsentType.Patient);

        }

        [Test]
        public void GetPracticeConsentRuleReturnsNullWhenNoneFound()
        {
            // Nothing is seeded here, so asking for a Global-type rule for this practice returns
            // null rather than throwing.
            IHieConsentPolicy rule =
                sut.GetPracticeConsentRule(randomPracticeId,
                    Convert.ToInt32(agentInfo.ExternalSystemID),
                     ConsentType.Global);
            rule.ShouldBeNull();
        }

        [Test]
        public void GetPracticeConsentRuleReturnsConsentRuleForPractice()
        {
            DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId);
            IHieConsentPolicy rule =
                sut.GetPracticeConsentRule(randomPracticeId,
                Convert.ToInt32(agentInfo.ExternalSystemID),
                ConsentType.Patient);
            // AddConsentPolicy seeds a practice-level rule, whose LevelCode is "P".
            rule.LevelCode.ShouldBeEqualTo("P");
        }
        [Test]
        public void CheckConsentDoesNotThrowIf_Bypass_HIE_Consent_IsMissing()
        {
            // Clearing Activity first means any text found afterward came from CheckConsent. With
            // no Bypass_HIE_Consent option present, a null argument neither throws nor logs
            // anything.
            agentInfo.Activity.Clear();
            sut.CheckConsent(null, ConsentType.Patient);
            Assert.That(agentInfo.Activity.Serialize(),Is.EqualTo(string.Empty));
        }

        
        [Test]
        public void CheckConsentIsByPassedWhenOptionIsSet()
        {
            // With the option set to "Yes", CheckConsent writes the bypass message to the agent's
            // Activity log. IndexOf returns -1 only when that text is absent.
            agentInfo.Options["Bypass_HIE_Consent"] = new NGValue("Yes");
            sut.CheckConsent(null,ConsentType.Patient);
            Assert.That(agentInfo.Activity.Serialize().IndexOf("The agent is configured to bypass HIE consent"),Is.Not.EqualTo(-1));
        }
        
        [Test]
        public void GetPracticeConsentRuleReturnsNullWhenExternalSystemDoesNotMatch()
        {
            DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId);
            // The policy was seeded under the original external id. Switching to "2220" afterward
            // makes the lookup key differ, so no rule matches.
            agentInfo.ExternalSystemID = "2220";

            IHieConsentPolicy rule =
                sut.GetPracticeConsentRule(randomPracticeId,
                    Convert.ToInt32(agentInfo.ExternalSystemID),
                     ConsentType.Global);
            rule.ShouldBeNull();
        }

        [Test]
        public void HasGlobalConsentReturnsTrue()
        {
            // One global policy for the agent's external id is enough for HasGlobalConsent to
            // report true.
            AddGlobalConsentPolicy();

            bool ok = sut.HasGlobalConsent();
            Assert.IsTrue(ok);
        }

        [Test]
        public void GetGlobalConsentReturnsGlobalConsentRule()
        {
            AddGlobalConsentPolicy();
            IHieConsentPolicy policy = sut.GetGlobalConsent();
            policy.ShouldNotBeNull();
            // The returned policy must be the global one, identified by its level code.
            Assert.AreEqual(policy.LevelCode, HieConsentRuleModel.Constants.POLICY_LEVEL_GLOBAL);
        }

        [Test]
        [ExpectedException(typeof(System.Exception))]
        public void GetGlobalConsentThrowsExceptionWhenMultipleGlobalConsents()
        {
            // A second global policy for the same external id makes GetGlobalConsent ambiguous,
            // and it is expected to throw.
            AddGlobalConsentPolicy();
            AddGlobalConsentPolicy();

            sut.GetGlobalConsent();
        }
        
        [Test]
        public void GetAllConsentsMatchingGlobalConsentShouldReturnAllConsents()
        {
            // The id is set before seeding so that the global policy and the practice policy both
            // carry "123". With arguments "N" and "P", GetAllConsentsMatchingGlobalConsent is
            // expected to return exactly those two rows.
            agentInfo.ExternalSystemID = "123";
             AddGlobalConsentPolicy();
            DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId);
            HieConsentPolicyCollection practiceConsentRules = sut.GetAllConsentsMatchingGlobalConsent("N", "P");
            Assert.AreEqual(practiceConsentRules.Count, 2);           
        }

        [Test]
        public void GetPracticeConsentRuleShouldReturnPracticeConsentRule()
        {
            agentInfo.ExternalSystemID = "123";
            DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId);
            // This overload takes only the practice id. The seeded rule under external id "123" is
            // still expected to be found.
            IHieConsentPolicy practiceConsentRule = sut.GetPracticeConsentRule(randomPracticeId);
            practiceConsentRule.ShouldNotBeNull();
        }

        [Test]
        public void GetConsentRuleDetailsShouldReturnPracticeConsentRule()
        {
            // Starting at 0 lets the finally block run even if AddConsentPolicy throws before an
            // id is assigned.
            int ruleId = 0;
            try
            {
                agentInfo.ExternalSystemID = "123";
                ruleId = DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId);
                // For the seeded rule, the key name looked up for effect "Y" is expected to be "Y"
                // itself.
                string effectCode = sut.GetConsentKeyName(ruleId, "Y");
                Assert.AreEqual(effectCode, "Y");
            }
            finally
            {
                DBHelpers.RemoveHieConsentPolicyDetails(ruleId);
            }
        }

        [Test]
        [ExpectedException(typeof(System.Exception))]
        public void Should_Throw_Error_When_EnterpriseChart_Is_On_And_Mulitple_PracticeRulesExists_With_Different_EffectCode()
        {
            int ruleId = 0;
            int ruleId1 = 0;
            Guid pid = Guid.NewGuid();
            DBHelpers.AddPatientInfo(agentInfo, pid, randomPracticeId);
            // Enterprise charting has to be on for both the person and enterprise "00001" to reach
            // the enterprise path.
            DBHelpers.InsertPatientEnterpriseChart("00001", pid, Helpers.ENTEREPRISE_CHART_YES);   
            // After the lookup's enterprise flag is reset, the enterprise flag for "00001" is
            // written, so the next HasConsent call sees charting as on.
            TestLookup.ResetEnterpriseFlag();
            DBHelpers.SetEnterpriseEnterpriseChart("00001", Helpers.ENTEREPRISE_CHART_YES);
            try
            {
                // Two practice rules with conflicting default effects, Yes and No. HasConsent is
                // asked about practice "0001", but with enterprise charting on these rules under
                // randomPracticeId are expected to decide the outcome. The conflict must raise an
                // exception.
                ruleId = DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId, true, ConsentModelType.FullPrevious, null, Helpers.POLICY_EFFECT_YES);
                ruleId1 =DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId, true, ConsentModelType.FullPrevious, null, HieConsentRuleModel.Constants.POLICY_EFFECT_NO);
                sut.HasConsent("00001", "0001", pid, Convert.ToInt32(agentInfo.ExternalSystemID), ConsentType.Patient);
            }
            finally
            {
                DBHelpers.RemovePatient(pid);
                // Rule ids stay 0 if seeding failed, so cleanup is attempted for whatever was
                // created.
                DBHelpers.RemoveHieConsentPolicyDetails(ruleId);
                DBHelpers.RemoveHieConsentPolicyDetails(ruleId1);
            }
           
        }

        [Test]
        public void Should_Return_DefaultEffectCode_When_EnterpriseChart_Is_On_And_Mulitple_PracticeRulesExists_With_Same_EffectCode()
        {
            int ruleId = 0;
            int ruleId1 = 0;
            Guid pid = Guid.NewGuid();
            DBHelpers.AddPatientInfo(agentInfo, pid, randomPracticeId);
            DBHelpers.InsertPatientEnterpriseChart("00001", pid, Helpers.ENTEREPRISE_CHART_YES);
            TestLookup.ResetEnterpriseFlag();
            DBHelpers.SetEnterpriseEnterpriseChart("00001", Helpers.ENTEREPRISE_CHART_YES);
            try
            {
                // The same setup as the throwing case, but both rules default to Yes. Duplicates
                // that agree are accepted, and their shared default yields true.
                ruleId = DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId, true, ConsentModelType.FullPrevious, null, Helpers.POLICY_EFFECT_YES);
                ruleId1 = DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId, true, ConsentModelType.FullPrevious, null, Helpers.POLICY_EFFECT_YES);
                
                Assert.IsTrue(sut.HasConsent("00001", "0001", pid, Convert.ToInt32(agentInfo.ExternalSystemID), ConsentType.Patient));
            }
            finally
            {
                DBHelpers.RemovePatient(pid);
                DBHelpers.RemoveHieConsentPolicyDetails(ruleId);
                DBHelpers.RemoveHieConsentPolicyDetails(ruleId1);
            }
            
        }

        [Test]
        [ExpectedException(typeof(System.Exception))]
        public void Should_Throw_Error_When_EnterpriseChart_Is_On_And_Mulitple_PatientRulesExists_With_Different_EffectCode()
        {
            int ruleId = 0;
            Guid pid = Guid.NewGuid();
            DBHelpers.AddPatientInfo(agentInfo, pid, randomPracticeId);
            DBHelpers.InsertPatientEnterpriseChart("00001", pid, Helpers.ENTEREPRISE_CHART_YES);
            TestLookup.ResetEnterpriseFlag();
            DBHelpers.SetEnterpriseEnterpriseChart("00001", Helpers.ENTEREPRISE_CHART_YES);
            try
            {
                agentInfo.ExternalSystemID = "123";
                // The rule has a null default effect, so only patient consents can decide. Two
                // consents on one rule with No and Yes conflict, and HasConsent is expected to
                // throw.
                ruleId = DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId, true, ConsentModelType.FullPrevious, null, null);
                DBHelpers.AddHieConsent(agentInfo, pid, randomPracticeId, ruleId, HieConsentRuleModel.Constants.POLICY_EFFECT_NO);
                DBHelpers.AddHieConsent(agentInfo, pid, randomPracticeId, ruleId, Helpers.POLICY_EFFECT_YES);
                sut.HasConsent("00001", "0001", pid, Convert.ToInt32(agentInfo.ExternalSystemID), ConsentType.Patient);
            }
            finally
            {
               DBHelpers.RemovePerson(pid);
               DBHelpers.RemoveHieConsentPolicyDetails(ruleId);
            }
        }

        [Test]
        public void Should_Return_EffectCode_When_EnterpriseChart_Is_On_And_Mulitple_PatientRulesExists_With_Same_EffectCode()
        {
            int ruleId = 0;
            Guid pid = Guid.NewGuid();
            DBHelpers.AddPatientInfo(agentInfo, pid, randomPracticeId);
            DBHelpers.InsertPatientEnterpriseChart("00001", pid, Helpers.ENTEREPRISE_CHART_YES);
            TestLookup.ResetEnterpriseFlag();
            DBHelpers.SetEnterpriseEnterpriseChart("00001", Helpers.ENTEREPRISE_CHART_YES);
            try
            {
                agentInfo.ExternalSystemID = "123";
                ruleId = DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId, true, ConsentModelType.FullPrevious, null, null);
                // Two patient consents that both say Yes do not conflict, and the shared effect
                // yields true.
                DBHelpers.AddHieConsent(agentInfo, pid, randomPracticeId, ruleId, Helpers.POLICY_EFFECT_YES);
                DBHelpers.AddHieConsent(agentInfo, pid, randomPracticeId, ruleId, Helpers.POLICY_EFFECT_YES);
                Assert.IsTrue(sut.HasConsent("00001", "0001", pid, Convert.ToInt32(agentInfo.ExternalSystemID), ConsentType.Patient));
            }
            finally
            {
                DBHelpers.RemovePerson(pid);
                DBHelpers.RemoveHieConsentPolicyDetails(ruleId);
            }
        }

        [Test]
        public void Should_Return_Practice_Rule_Default_Effect_When_EnterpriseChart_Is_On_And_No_PatientRulesExists()
        {
            Guid pid = Guid.NewGuid();
            DBHelpers.AddPatientInfo(agentInfo, pid, randomPracticeId);
            DBHelpers.InsertPatientEnterpriseChart("00001", pid, Helpers.ENTEREPRISE_CHART_YES);
            // The rule is seeded under the agent's unchanged external id with a null default
            // effect. No patient consent exists, and HasConsent is expected to return false.
            DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId, true, ConsentModelType.FullPrevious, null, null);
            TestLookup.ResetEnterpriseFlag();
            DBHelpers.SetEnterpriseEnterpriseChart("00001", Helpers.ENTEREPRISE_CHART_YES);
            try
            {               
               Assert.IsFalse(sut.HasConsent("00001", "0001", pid, Convert.ToInt32(agentInfo.ExternalSystemID), ConsentType.Patient));
            }
            finally
            {
                DBHelpers.RemovePerson(pid);
            }
        }

        [Test]
        public void Should_Return_Patient_Rule_Effect_When_EnterpriseChart_Is_On_And_PatientRulesExists()
        {
            int ruleId = 0;
            Guid pid = Guid.NewGuid();
            DBHelpers.AddPatientInfo(agentInfo, pid, randomPracticeId);
            DBHelpers.InsertPatientEnterpriseChart("00001", pid, Helpers.ENTEREPRISE_CHART_YES);
            TestLookup.ResetEnterpriseFlag();
            DBHelpers.SetEnterpriseEnterpriseChart("00001", Helpers.ENTEREPRISE_CHART_YES);
            try
            {
                agentInfo.ExternalSystemID = "123";
                ruleId = DBHelpers.AddConsentPolicy(agentInfo, randomPracticeId, true, ConsentModelType.FullPrevious, null, null);
                // A single Yes patient consent on a rule with a null default is expected to
                // produce true.
                DBHelpers.AddHieConsent(agentInfo, pid, randomPracticeId, ruleId, Helpers.POLICY_EFFECT_YES);
                Assert.IsTrue(sut.HasConsent("00001", "0001", pid, Convert.ToInt32(agentInfo.ExternalSystemID), ConsentType.Patient));
            }
            finally
            {
                DBHelpers.RemovePerson(pid);
                DBHelpers.RemoveHieConsentPolicyDetails(ruleId);
            }
        }

        /// <summary>
        /// Seeds one global policy for the agent's current external id using randomPracticeId, true
        /// and FullPrevious. Calling it twice creates the duplicate that makes GetGlobalConsent
        /// throw.
        /// </summary>
        private void AddGlobalConsentPolicy()
        {
            DBHelpers.AddGlobalHieConsentPolicy(agentInfo, randomPracticeId, true,ConsentModelType.FullPrevious);
        }
    }
}
