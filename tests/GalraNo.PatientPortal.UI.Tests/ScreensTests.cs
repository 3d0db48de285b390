using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using GalraNo.NextMD;
using Xunit;

namespace GalraNo.PatientPortal.UI.Tests
{
    // One screen of each job of the portal screens (011), opened through the COM class as the EHR host opens it.
    public class ScreensTests : IDisposable
    {
        public ScreensTests()
        {
            PortalHost.Setup();
        }

        public void Dispose()
        {
            using (var cdb = PortalHost.Connect())
                PortalHost.Clean(cdb);
        }

        // Secure messaging: a new portal message opens the message form.
        [Fact]
        public void NewMailMessageOpensTheMessageForm()
        {
            Assert.Contains("frmCommunications", PortalHost.Run(s => s.NewMailMessage()));
        }

        // Appointment requests and notifications: the practice's appointment notification setup.
        [Fact]
        public void TheAppointmentNotificationSetupOpens()
        {
            Assert.Contains("frmApptNotificationConfig", PortalHost.Run(s => s.EditApptNotification()));
        }

        // Medication renewals: the list of renewal requests.
        [Fact]
        public void TheMedicationRenewalListOpens()
        {
            Assert.Contains("frmMedicationRenewalList", PortalHost.Run(s => s.ShowMedicationRequestList()));
        }

        // Practice configuration (enrollment, account access and portal settings of the practice).
        [Fact]
        public void ThePracticeSetupOpens()
        {
            List<string> opened = PortalHost.Run(s => s.EditPractice());
            Assert.Contains("frmPractices", opened);
            Assert.DoesNotContain("MessageBoxForm", opened);
        }

        // Online form templates: the template sets editor.
        [Fact]
        public void TheTemplateEditorOpens()
        {
            Assert.Contains("frmEditNextMDTemplates", PortalHost.Run(s => s.EditTemplates()));
        }
    }
}
