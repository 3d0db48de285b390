using System;
using GalraNo.Data;
using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Statements;
using GalraNo.NextMD;
using GalraNo.NextMD.Data;
using Xunit;

namespace GalraNo.PatientPortal.UI.Tests
{
    // 011's practice screen model (PracticesDataModel) on a practice with no payment setup and no default
    // responses yet: Fetch gives it the setup of "no payment provider" (the provider of the empty Guid), and what the
    // screen saves (that setup and a default response) is what the next Fetch reads.
    public class PracticeScreenTests : IDisposable
    {
        public PracticeScreenTests()
        {
            PortalHost.Setup();
            Clean();
        }

        public void Dispose()
        {
            Clean();
            using (var cdb = PortalHost.Connect())
                PortalHost.Clean(cdb);
        }

        private static void Clean()
        {
            using (ClientDatabaseConnection cdb = PortalHost.Connect())
            {
                cdb.ExecuteNonQuery("DELETE FROM ngweb_payment_provider_config WHERE nx_practice_id = @id", new SmartParam("@id", PortalHost.PracticeId));
                cdb.ExecuteNonQuery("DELETE FROM nx_practice_default_response WHERE nx_practice_id = @id", new SmartParam("@id", PortalHost.PracticeId));
            }
        }

        // The model as the practice screen loads it: the session's system, enterprise and practice, read as the sign-in reads them.
        private static object Fetch(ClientDatabaseConnection cdb)
        {
            object model = Activator.CreateInstance(typeof(NextMDServices).Assembly.GetType("GalraNo.GaldaRel.UI.PracticesDataModel"));
            model.GetType().GetProperty("GaldaRelSystem").SetValue(model, new GaldaRelSystemCollection(cdb)[0], null);
            model.GetType().GetMethod("Fetch").Invoke(model, new object[] { cdb, new GaldaRelEnterpriseCollection(cdb, PortalHost.EnterpriseId)[0], new GaldaRelPractice(cdb, PortalHost.PracticeId) });
            return model;
        }

        private static T Get<T>(object model, string property)
        {
            return (T)model.GetType().GetProperty(property).GetValue(model, null);
        }

        [Fact]
        public void APracticeWithoutPaymentSetupGetsNoProviderAndKeepsWhatTheScreenSaves()
        {
            using (ClientDatabaseConnection cdb = PortalHost.Connect())
            {
                object model = Fetch(cdb);
                NGWebPaymentProvider provider = Get<NGWebPaymentProvider>(model, "CurrentPaymentProvider");
                Assert.Equal(Guid.Empty.ToString() + " None", provider.Id + " " + provider.Name);
                Assert.Empty(Get<GaldaRelPracticeDefaultResponseCollection>(model, "DefaultResponsesList"));

                // A response added as the screen adds one, saved for the screen's user.
                Get<GaldaRelPracticeDefaultResponseCollection>(model, "DefaultResponsesList").Add(
                    new GaldaRelPracticeDefaultResponse(DefaultResponseCategory.Standard, "PA64 thanks", PortalHost.PracticeId) { SubCategory = "General", Value = "Thank you." });
                model.GetType().GetProperty("CurrentUser").SetValue(model, EmrUsersCollection.LoadUser(cdb, PortalHost.UserId), null);
                model.GetType().GetMethod("Save").Invoke(model, new object[] { cdb });

                object reopened = Fetch(cdb);
                NGWebPaymentProviderConfig config = Get<NGWebPaymentProviderConfig>(reopened, "PaymentProviderConfig");
                Assert.Equal(Get<NGWebPaymentProviderConfig>(model, "PaymentProviderConfig").Id + " " + Guid.Empty, config.Id + " " + config.PaymentProviderId);
                GaldaRelPracticeDefaultResponse response = Assert.Single(Get<GaldaRelPracticeDefaultResponseCollection>(reopened, "DefaultResponsesList"));
                Assert.Equal("PA64 thanks|General|Thank you.", response.Name + "|" + response.SubCategory + "|" + response.Value);
            }
        }

        // The practice screen's enterprise shows the notification addresses the enterprise holds, and a save
        // with one of them changed keeps the other.
        [Fact]
        public void TheEnterpriseKeepsItsNotificationAddressesThroughTheScreen()
        {
            using (ClientDatabaseConnection cdb = PortalHost.Connect())
            {
                cdb.ExecuteNonQuery("UPDATE enterprise SET primary_notification_email = @primary, secondary_notification_email = @secondary WHERE enterprise_id = @id",
                    new SmartParam("@primary", "a@pa68.example"), new SmartParam("@secondary", "b@pa68.example"), new SmartParam("@id", PortalHost.EnterpriseId));
                object model = Fetch(cdb);
                GaldaRelEnterprise enterprise = Get<GaldaRelEnterprise>(model, "CurrentEnterprise");
                Assert.Equal("a@pa68.example b@pa68.example", enterprise.PrimaryNotificationEmail + " " + enterprise.SecondaryNotificationEmail);

                enterprise.PrimaryNotificationEmail = "c@pa68.example";
                model.GetType().GetProperty("CurrentUser").SetValue(model, EmrUsersCollection.LoadUser(cdb, PortalHost.UserId), null);
                model.GetType().GetMethod("Save").Invoke(model, new object[] { cdb });
                Assert.Equal("c@pa68.example b@pa68.example", cdb.ExecuteSmartValue(
                    "SELECT primary_notification_email || ' ' || secondary_notification_email FROM enterprise WHERE enterprise_id = @id", new SmartParam("@id", PortalHost.EnterpriseId)).GetString());
            }
        }
    }
}
