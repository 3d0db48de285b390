using System;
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

        [Fact]
        public void CancellingTheLoginScreenLeavesThePortalNotConfigured()
        {
            INextMDServices services = new NextMDServices();

            Assert.False(services.Login(new CancelledAccessToken()));
            Assert.False(services.IsNextMDConfigured());
        }
    }
}
