using System;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;
using GalraNo.Data;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Communications;
using GalraNo.NextMD;
using GalraNo.NextMD.Data;
using Xunit;

namespace GalraNo.PatientPortal.UI.Tests
{
    // 011's screen models and helpers on plain input: a stored portal setting, a routing setup's new online identity,
    // and the patient's latest reply to an appointment request.
    public class PortalScreenModelsTests : IDisposable
    {
        private const string DeleteSetting = "DELETE FROM configuration_options WHERE app_name = @a AND instance_name = @i AND key_name = @k";

        private static SmartParam[] SettingKey()
        {
            return new[] { new SmartParam("@a", "GaldaRel"), new SmartParam("@i", ""), new SmartParam("@k", "Users/LargeDatasetThreshold") };
        }

        public PortalScreenModelsTests()
        {
            PortalHost.Setup();
        }

        public void Dispose()
        {
            using (ClientDatabaseConnection cdb = PortalHost.Connect())
            {
                cdb.ExecuteNonQuery(DeleteSetting, SettingKey());
                PortalHost.Clean(cdb);
            }
        }

        private static Type UIType(string name)
        {
            return typeof(NextMDServices).Assembly.GetType("GalraNo.GaldaRel.UI." + name, true);
        }

        // The user selection's threshold as the screens read it (schema "Users"): the stored value, not the default.
        [Fact]
        public void AStoredSettingIsRead()
        {
            using (ClientDatabaseConnection cdb = PortalHost.Connect())
            {
                cdb.ExecuteNonQuery(DeleteSetting, SettingKey());
                cdb.ExecuteNonQuery("INSERT INTO configuration_options (app_name, instance_name, key_name, option_value) VALUES (@a, @i, @k, @v)",
                    new[] { new SmartParam("@v", "7") }.Concat(SettingKey()).ToArray());
            }
            object config = Activator.CreateInstance(UIType("GaldaRelConfig"));
            config.GetType().GetProperty("Schema").SetValue(config, "Users", null);
            Assert.Equal("7", config.GetType().GetMethod("GetSetting", new[] { typeof(string), typeof(string) }).Invoke(config, new object[] { "LargeDatasetThreshold", "100" }));
        }

        // An online identity just added to the routing setup, with no routing list yet, is copied with an empty list of its own.
        [Fact]
        public void ANewOnlineIdentityIsCloned()
        {
            object model = Activator.CreateInstance(UIType("RoutingListsDataModel"), true);
            model.GetType().GetProperty("OnlineIdentities").SetValue(model, new OnlineIdentitiesCollection(), null);
            model.GetType().GetProperty("RoutingLists").SetValue(model, new RoutingListsCollection(), null);
            object identity = model.GetType().GetMethod("NewOnlineIdentity").Invoke(model, new object[] { Guid.NewGuid().ToString() });

            OnlineIdentity clone = (OnlineIdentity)model.GetType().GetMethod("CloneOnlineIdentity").Invoke(model, new[] { identity });
            RoutingList list = Assert.Single((RoutingListsCollection)model.GetType().GetProperty("RoutingLists").GetValue(model, null));
            Assert.Equal(clone.Id, list.OnlineIdentityId);
            Assert.Empty(list.Members);
        }

        // Of a request's replies, the reason shown is the patient's latest reply.
        [Theory]
        [InlineData("frmAppointmentRequest")]
        [InlineData("frmAppointmentRequestNew")]
        public void ThePatientsLatestReplyIsShown(string form)
        {
            GaldaRelAppointmentResponseCollection replies = new GaldaRelAppointmentResponseCollection();
            replies.Add(new GaldaRelAppointmentResponse { Originator = "PATIENT", Message = "Mornings, please.", CreateTimeStamp = new DateTime(2024, 3, 1, 9, 0, 0) });
            replies.Add(new GaldaRelAppointmentResponse { Originator = "PRACTICE", Message = "Tuesday 9:00?", CreateTimeStamp = new DateTime(2024, 3, 2, 9, 0, 0) });
            replies.Add(new GaldaRelAppointmentResponse { Originator = "PATIENT", Message = "Tuesday is fine.", CreateTimeStamp = new DateTime(2024, 3, 3, 9, 0, 0) });

            // The form's own step, which reads nothing of the form's state.
            object screen = FormatterServices.GetUninitializedObject(UIType(form));
            MethodInfo latest = screen.GetType().GetMethod("GetLatestResponse", BindingFlags.Instance | BindingFlags.NonPublic);
            GaldaRelAppointmentResponse reply = (GaldaRelAppointmentResponse)latest.Invoke(screen, new object[] { replies, "PATIENT" });
            Assert.Equal("Tuesday is fine.", reply.Message);
        }
    }
}
