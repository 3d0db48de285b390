using System;
using GalraNo.Data;
using GalraNo.GaldaRel.Interop;
using GalraNo.NextMD;
using Xunit;

namespace GalraNo.PatientPortal.UI.Tests
{
    // The EHR host's sign-in to the portal services (011's NextMDServices.Login).
    public class PortalLoginTests
    {
        // A token of no signed-in user whose login screen the user cancels.
        private sealed class CancelledAccessToken : INGCUserAccessToken
        {
            public string UserID { get { return null; } }
            public string PracticeID { get { return PortalHost.PracticeId; } }
            public string EnterpriseID { get { return PortalHost.EnterpriseId; } }
            public bool GetLoginScreen() { return false; }
            public string GetStationID() { return Environment.MachineName; }
        }

        // The host's signed-in user.
        private sealed class SignedInAccessToken : INGCUserAccessToken
        {
            public string UserID { get { return PortalHost.UserId; } }
            public string PracticeID { get { return PortalHost.PracticeId; } }
            public string EnterpriseID { get { return PortalHost.EnterpriseId; } }
            public bool GetLoginScreen() { return true; }
            public string GetStationID() { return Environment.MachineName; }
        }

        [Fact]
        public void SigningInForAPracticeNotOnThePortalLeavesThePortalNotConfigured()
        {
            PortalHost.Setup();
            using (var cdb = PortalHost.Connect())
                cdb.ExecuteNonQuery("UPDATE practice SET nx_enterprise_id = NULL WHERE practice_id = @id", new SmartParam("@id", PortalHost.PracticeId));
            INextMDServices services = new NextMDServices();

            Assert.True(services.Login(new SignedInAccessToken()));
            Assert.False(services.IsNextMDConfigured());
            PortalHost.Setup();
            Assert.True(services.Login(new SignedInAccessToken()));
            Assert.True(services.IsNextMDConfigured());
        }

        [Fact]
        public void CancellingTheLoginScreenLeavesThePortalNotConfigured()
        {
            INextMDServices services = new NextMDServices();

            Assert.False(services.Login(new CancelledAccessToken()));
            Assert.False(services.IsNextMDConfigured());
        }
    }
}
