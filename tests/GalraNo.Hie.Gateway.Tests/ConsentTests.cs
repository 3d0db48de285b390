using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Hie.Gateway.Contracts.DiscoveryService.DataContracts;
using GalraNo.Shared.Consent.BusinessObjects;
using GalraNo.Shared.Consent.Contracts;
using GalraNo.Shared.Consent.Presenters;
using Xunit;

namespace GalraNo.Hie.Gateway.Tests
{
    /// <summary>
    /// 054: a patient's HIE consent written by the configuration presenter and read back by the consent presenter,
    /// on the local database (db/setup.sh), one enterprise with two practices sharing one exchange (1301).
    /// </summary>
    [Collection("Database")]
    public class ConsentTests : IHieConsentView, IHieConsentConfigurationView
    {
        private const string Enterprise = "T0130";
        private const string Practice = "0130";
        private const string OtherPractice = "0131";
        private const int Rhio = 1301;

        public ConsentTests()
        {
            Database.Ready();
            using (DatabaseClient db = Database.Open())
            {
                db.ExecuteNonQuery("DELETE FROM hie_consent WHERE enterprise_id = @e", new SmartParam("@e", Enterprise));
                db.ExecuteNonQuery("DELETE FROM hie_consent_policy_detail WHERE rule_id IN (13001, 13002)");
                db.ExecuteNonQuery("DELETE FROM hie_consent_policy WHERE enterprise_id = @e", new SmartParam("@e", Enterprise));
                db.ExecuteNonQuery("DELETE FROM practice WHERE practice_id IN (@p, @q)", new SmartParam("@p", Practice), new SmartParam("@q", OtherPractice));
                db.ExecuteNonQuery("DELETE FROM enterprise WHERE enterprise_id = @e", new SmartParam("@e", Enterprise));
                db.ExecuteNonQuery("DELETE FROM enterprise_prefs WHERE enterprise_id = @e", new SmartParam("@e", Enterprise));
                db.ExecuteNonQuery("DELETE FROM external_system WHERE external_system_id = @x", new SmartParam("@x", Rhio));

                db.ExecuteNonQuery("INSERT INTO enterprise (enterprise_id, enterprise_name) VALUES (@e, 'Consent Enterprise')", new SmartParam("@e", Enterprise));
                db.ExecuteNonQuery("INSERT INTO enterprise_prefs (enterprise_id, enterprise_chart_ind) VALUES (@e, 'Y')", new SmartParam("@e", Enterprise));
                foreach (string practice in new[] { Practice, OtherPractice })
                    db.ExecuteNonQuery("INSERT INTO practice (enterprise_id, practice_id, practice_name, delete_ind) VALUES (@e, @p, 'Consent Practice', 'N')",
                        new SmartParam("@e", Enterprise), new SmartParam("@p", practice));
                db.ExecuteNonQuery("INSERT INTO external_system (external_system_id, external_system_name) VALUES (@x, 'North RHIO')", new SmartParam("@x", Rhio));
                db.ExecuteNonQuery("INSERT INTO hie_consent_policy (rule_id, enterprise_id, practice_id, external_system_id, description, consent_model_type, default_effect_code) VALUES (13001, @e, @p, @x, 'Share records', 'OptIn', 'DENY')",
                    new SmartParam("@e", Enterprise), new SmartParam("@p", Practice), new SmartParam("@x", Rhio));
                db.ExecuteNonQuery("INSERT INTO hie_consent_policy_detail (rule_id, key_name, category, value) VALUES (13001, 'PERMIT', 'DocConsentDisplayName', 'Allow sharing')");
                db.ExecuteNonQuery("INSERT INTO hie_consent_policy_detail (rule_id, key_name, category, value) VALUES (13001, 'DENY', 'EffectCode', '')");
            }
        }

        public List<HieConsentDto> PatientConsents { get; set; }
        public List<HieConsentDto> AvailablePolicies { private get; set; }
        public HieConsentDto ConsentSelected { get; set; }
        public List<RhioInfoDto> ConsentSupportedRhios { private get; set; }
        public RhioInfoDto ConsentSupportedRhioSelected { get; set; }

        private HieConsentConfigurationPresenter Configuration(string practice, Guid person)
        {
            ConsentSupportedRhioSelected = new RhioInfoDto { ExternalSystemId = Rhio, Name = "North RHIO" };
            return new HieConsentConfigurationPresenter(this, Enterprise, practice, person);
        }

        [Fact]
        public void ConsentSetIsReadBackWithItsPolicyAndPermission()
        {
            Guid person = Guid.NewGuid();
            HieConsentConfigurationPresenter configuration = Configuration(Practice, person);
            Assert.True(configuration.LoadAvailablePolicies(Rhio.ToString()));
            HieConsentDto policy = AvailablePolicies.Single(p => p.PolicyId == 13001);
            // The policy's permissions: the placeholder, then one per key (the display name where one is given).
            Assert.Equal(new[] { "-- Select --", "Allow sharing", "DENY" }, policy.Permissions.Select(p => p.DisplayName));
            policy.Permission = policy.Permissions[1].Permission;
            policy.DocumentLocation = @"\\docs\consent.pdf";
            policy.HasDocument = "Y";
            configuration.AddPatientConsent(policy);

            var consents = new HieConsentPresenter(this, Enterprise, Practice, Rhio.ToString(), person);
            Assert.True(consents.LoadPatientConsents());

            HieConsentDto read = PatientConsents.Single();
            Assert.Equal(13001, read.PolicyId);
            Assert.Equal("Share records", read.Policy);
            Assert.Equal("Allow sharing", read.Permission);
            Assert.Equal("Allow sharing", read.PermissionDisplayName);
            Assert.Equal("Y", read.HasDocument);
            Assert.Equal("N", read.DoNotAskAgain);
            Assert.Equal(@"\\docs\consent.pdf", read.DocumentLocation);
            Assert.Equal("North RHIO", read.ExternalSystemName);

            // Set again: the stored consent takes the new permission; a policy already consented is offered no more.
            read.Permission = "DENY";
            read.DoNotAskAgain = "Y";
            read.DoNotAskAgainReason = "Patient declined";
            configuration.UpdatePatientConsent(read);
            Assert.True(consents.LoadPatientConsents());
            Assert.Equal("DENY", PatientConsents.Single().Permission);
            Assert.Equal("Patient declined", PatientConsents.Single().DoNotAskAgainReason);
            Assert.True(configuration.LoadAvailablePolicies(Rhio.ToString()));
            Assert.DoesNotContain(AvailablePolicies, p => p.PolicyId == 13001);

            consents.DeletePatientConsent(PatientConsents.Single());
            Assert.True(consents.LoadPatientConsents());
            Assert.Empty(PatientConsents);
        }

        [Fact]
        public void ConsentsForOneExchangeAtTwoPracticesOfAnEnterpriseChartAreAmbiguousAndDeleted()
        {
            Guid person = Guid.NewGuid();
            foreach (string practice in new[] { Practice, OtherPractice })
            {
                HieConsentConfigurationPresenter configuration = Configuration(practice, person);
                configuration.AddPatientConsent(new HieConsentDto { PolicyId = 13001, Permission = "PERMIT" });
            }

            var checker = new ConsentSanityChecker(person);
            Assert.False(checker.CheckHieConsentTableSanity());
            Assert.Equal(new[] { Practice, OtherPractice }, checker.BadConsentList.Select(c => c.PracticeId).OrderBy(p => p));

            checker.DeletePersonConsents();
            using (DatabaseClient db = Database.Open())
                Assert.Equal(0, db.ExecuteSmartValue("SELECT COUNT(*) FROM hie_consent WHERE person_id = @p", new SmartParam("@p", person)).GetInt32());
        }

        [Fact]
        public void PatientOptedOutOfTheEnterpriseChartMayConsentAtEachPractice()
        {
            Guid person = Guid.NewGuid();
            using (DatabaseClient db = Database.Open())
                db.ExecuteNonQuery("INSERT INTO patient_enterprise_chart (person_id, enterprise_id, enterprise_chart_ind) VALUES (@p, @e, 'N')",
                    new SmartParam("@p", person), new SmartParam("@e", Enterprise));
            foreach (string practice in new[] { Practice, OtherPractice })
                Configuration(practice, person).AddPatientConsent(new HieConsentDto { PolicyId = 13001, Permission = "PERMIT" });

            var checker = new ConsentSanityChecker(person);
            Assert.True(checker.CheckHieConsentTableSanity());
            Assert.Empty(checker.BadConsentList);
        }

        [Fact]
        public void TwoPracticePoliciesForOneExchangeOfAnEnterpriseChartAreReported()
        {
            using (DatabaseClient db = Database.Open())
                db.ExecuteNonQuery("INSERT INTO hie_consent_policy (rule_id, enterprise_id, practice_id, external_system_id, description, consent_model_type, default_effect_code) VALUES (13002, @e, @p, @x, 'Share records', 'OptIn', 'DENY')",
                    new SmartParam("@e", Enterprise), new SmartParam("@p", OtherPractice), new SmartParam("@x", Rhio));

            var checker = new ConsentSanityChecker(Guid.NewGuid());
            Assert.False(checker.CheckHieConsentPolicyTableSanity());
            Assert.Equal(new[] { "13001", "13002" }, checker.BadPolicyList.Where(p => p.EnterpriseId == Enterprise).Select(p => p.RuleId).OrderBy(r => r));
        }

        [Fact]
        public void PermissionIsTheValueRowWhenTheDisplayNameRowComesAfterIt()
        {
            using (DatabaseClient db = Database.Open())
            {
                foreach (var row in new[] { Tuple.Create("DocConsentValueCode", "Y"), Tuple.Create("DocConsentDisplayName", "Opt in") })
                    db.ExecuteNonQuery("INSERT INTO hie_consent_policy_detail (rule_id, key_name, category, value) VALUES (@r, @k, @c, @v)",
                        new SmartParam("@r", 13001), new SmartParam("@k", "OPTIN"), new SmartParam("@c", row.Item1), new SmartParam("@v", row.Item2));
            }

            Assert.True(Configuration(Practice, Guid.NewGuid()).LoadAvailablePolicies(Rhio.ToString()));
            HieConsentPermissionDto optIn = AvailablePolicies.Single(p => p.PolicyId == 13001).Permissions.Single(p => p.DisplayName == "Opt in");
            Assert.Equal("Y", optIn.Permission);
        }
    }
}
