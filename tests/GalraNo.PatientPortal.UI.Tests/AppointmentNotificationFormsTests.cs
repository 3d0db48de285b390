using System;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Interop;
using GalraNo.NextMD;
using Xunit;

namespace GalraNo.PatientPortal.UI.Tests
{
    // 011's appointment notification setup and cancelled-appointment notice, created as the portal services create
    // them (their context after the host's sign-in) and used as a user uses them.
    public class AppointmentNotificationFormsTests : IDisposable
    {
        public AppointmentNotificationFormsTests()
        {
            PortalHost.Setup();
        }

        public void Dispose()
        {
            using (var cdb = PortalHost.Connect())
                PortalHost.Clean(cdb);
        }

        private sealed class HostAccessToken : INGCUserAccessToken
        {
            public string UserID { get { return PortalHost.UserId; } }
            public string PracticeID { get { return PortalHost.PracticeId; } }
            public string EnterpriseID { get { return PortalHost.EnterpriseId; } }
            public bool GetLoginScreen() { return true; }
            public string GetStationID() { return Environment.MachineName; }
        }

        // On an STA thread: signs in and hands the step a form of the given type that the services' context creates.
        private static void WithForm(string typeName, Action<Form> step)
        {
            Exception error = null;
            Thread thread = new Thread(() =>
            {
                try
                {
                    NextMDServices services = new NextMDServices();
                    Assert.True(((INextMDServices)services).Login(new HostAccessToken()));
                    IDisposable context = (IDisposable)typeof(NextMDServices).GetMethod("CreateContext", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(services, null);
                    using (context)
                    {
                        Type formType = typeof(NextMDServices).Assembly.GetType(typeName);
                        MethodInfo create = context.GetType().GetMethod("CreateInstance", BindingFlags.Instance | BindingFlags.NonPublic).MakeGenericMethod(formType);
                        using (Form form = (Form)create.Invoke(context, null))
                            step(form);
                    }
                }
                catch (Exception ex)
                {
                    error = ex;
                }
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
            thread.Join();
            if (error != null)
                throw new Exception(error.GetBaseException().ToString(), error);
        }

        private static object Call(Form form, string method, params object[] args)
        {
            return form.GetType().GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(form, args);
        }

        // Select all and unselect all on the available events list, which is empty when the setup opens.
        [Fact]
        public void SelectAllOnTheEmptyAvailableEventsListDoesNothing()
        {
            WithForm("GalraNo.GaldaRel.UI.frmApptNotificationConfig", form =>
            {
                ListBox available = (ListBox)form.GetType().GetField("listBoxEvents", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);
                Assert.Equal(0, available.Items.Count);
                Call(form, "selectAllToolStripMenuItem_Click", null, EventArgs.Empty);
                Call(form, "unSelectAllToolStripMenuItem_Click", null, EventArgs.Empty);
                Assert.Equal(0, available.SelectedItems.Count);
            });
        }

        // A request that the patient answered twice: the notice shows the patient's newest answer.
        [Fact]
        public void TheCancelNoticeTakesThePatientsNewestResponse()
        {
            WithForm("GalraNo.GaldaRel.UI.frmCancelNotification", form =>
            {
                GaldaRelAppointmentResponseCollection responses = new GaldaRelAppointmentResponseCollection();
                responses.Add(new GaldaRelAppointmentResponse { Originator = "PATIENT", Message = "first", CreateTimeStamp = new DateTime(2024, 3, 1, 9, 0, 0) });
                responses.Add(new GaldaRelAppointmentResponse { Originator = "PRACTICE", Message = "reply", CreateTimeStamp = new DateTime(2024, 3, 1, 10, 0, 0) });
                responses.Add(new GaldaRelAppointmentResponse { Originator = "PATIENT", Message = "second", CreateTimeStamp = new DateTime(2024, 3, 1, 11, 0, 0) });
                GaldaRelAppointmentResponse latest = (GaldaRelAppointmentResponse)Call(form, "GetLatestResponse", responses, "PATIENT");
                Assert.Equal("second", latest.Message);
            });
        }
    }
}
