using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.ServiceModel;
using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.Research.Foothold.Contracts;
using GalraNo.Research.Foothold.Managers;
using Xunit;

namespace GalraNo.PatientPortal.Services.Tests
{
    // The appointment manager (264) as the portal plug-in (140's ThreadAppointmentManager) hosts it: a
    // ServiceHost of AppointmentManagerService on net.tcp at 127.0.0.1 with MyServiceBehavior handing every
    // instance the plug-in's configuration; called through IAppointmentManager. Data: the local database of
    // db/setup.sh (DSN Interface58UD2, tables of db/190_portal_appointments.sql).
    public class AppointmentManagerServiceTests : IDisposable
    {
        private const string Dsn = "Interface58UD2";
        private const string DbUser = "testuser";
        private const string Password = "<password>";
        private const string Practice = "NX-PRACTICE-264-TEST";
        private const string PersonId = "26400000-0000-0000-0000-000000000001";

        // The plug-in's configuration: session, session state and configuration provider in one.
        private sealed class PluginConfig : ISession, ISessionProvider, IConfigurationProvider
        {
            private readonly string m_Dsn;
            private readonly Dictionary<string, string> m_Settings = new Dictionary<string, string>();

            public PluginConfig(string dsn)
            {
                m_Dsn = dsn;
                Environment = dsn;
                LogTargetName = "GalraNo.PatientPortal.Services.Tests";
            }

            public GalraNo.NextMD.Core.NGWebEntity User { get { return null; } }
            public string CurrentUserId { get { return string.Empty; } }
            public string Environment { get; set; }
            public string LogTargetName { get; set; }
            public object this[int index] { get { return null; } set { } }
            object ISessionProvider.this[string name] { get { return null; } set { } }

            public string this[string name]
            {
                get { string v; return m_Settings.TryGetValue(name, out v) ? v : null; }
            }

            public PluginConfig With(string name, string value)
            {
                m_Settings[name] = value;
                return this;
            }

            public OdbcDataSourceEntry ConnectionInformation(string environment)
            {
                return new OdbcDataSource(m_Dsn, DbUser, Password);
            }
        }

        public AppointmentManagerServiceTests()
        {
            // A service shows no message boxes.
            ExceptionHandler.ShowGUI = false;
            Clean();
            Execute("INSERT INTO portal_practices (nx_practice_id, enterprise_id, practice_id) VALUES (@nx, '264', '0001')", new SmartParam("@nx", Practice));
            Slot("S1", "LOC-1", "Clinic One", "20300107", "0900", "0930", null);
            Slot("S2", "LOC-1", "Clinic One", "20300107", "0800", "0830", null);
            Slot("S3", "LOC-1", "Clinic One", "20300108", "0900", "0930", "BOOKED-BEFORE");
            Slot("S4", "LOC-2", "Clinic Two", "20300107", "1000", "1030", null);
            Slot("S5", "LOC-1", "Clinic One", "20300301", "0900", "0930", null);
            Execute("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, first_name, last_name, date_of_birth) VALUES (@id, '264', '0001', '264001', 'Ann', 'Tester', '19800101')",
                new SmartParam("@id", PersonId));
        }

        public void Dispose()
        {
            Clean();
        }

        private static void Execute(string sql, params SmartParam[] parms)
        {
            using (var db = new DatabaseClient(new InstanceMgr("GalraNo.PatientPortal.Services.Tests"), Dsn, DbUser, Password))
                db.ExecuteNonQuery(sql, parms);
        }

        private static void Clean()
        {
            Execute("DELETE FROM nx_appointment WHERE nx_practice_id = @nx", new SmartParam("@nx", Practice));
            Execute("DELETE FROM appointment_slots WHERE nx_practice_id = @nx", new SmartParam("@nx", Practice));
            Execute("DELETE FROM portal_practices WHERE nx_practice_id = @nx", new SmartParam("@nx", Practice));
            Execute("DELETE FROM person WHERE person_id = @id", new SmartParam("@id", PersonId));
        }

        private static void Slot(string id, string location, string locationName, string date, string begin, string end, string apptId)
        {
            Execute("INSERT INTO appointment_slots (slot_id, nx_practice_id, resource_id, resource_name, location_id, location_name, slot_date, begintime, endtime, appt_id) " +
                "VALUES (@id, @nx, 'DR-1', 'Dr One', @loc, @locname, @date, @begin, @end, @appt)",
                new SmartParam("@id", Practice + id), new SmartParam("@nx", Practice), new SmartParam("@loc", location), new SmartParam("@locname", locationName),
                new SmartParam("@date", date), new SmartParam("@begin", begin), new SmartParam("@end", end), new SmartParam("@appt", (object)apptId ?? DBNull.Value));
        }

        private static int FreePort()
        {
            TcpListener l = new TcpListener(IPAddress.Loopback, 0);
            l.Start();
            int port = ((IPEndPoint)l.LocalEndpoint).Port;
            l.Stop();
            return port;
        }

        // Opens the service as the plug-in does and returns a client of it. One host per configuration, kept
        // open for the whole run: Mono's net.tcp listener throws on a thread of its own when it is closed.
        private static readonly Dictionary<string, IAppointmentManager> hosts = new Dictionary<string, IAppointmentManager>();

        private static IAppointmentManager Host(PluginConfig config)
        {
            string key = config.Environment + "|" + config["MaxSearchResults"];
            IAppointmentManager client;
            if (hosts.TryGetValue(key, out client))
                return client;
            Uri address = new Uri("net.tcp://127.0.0.1:" + FreePort() + "/AppointmentManager");
            ServiceHost host = new ServiceHost(typeof(AppointmentManagerService), address);
            host.AddServiceEndpoint(typeof(IAppointmentManager), new NetTcpBinding(SecurityMode.None), address);
            host.Description.Behaviors.Add(new MyServiceBehavior(config, config, config));
            host.Open();
            client = new ChannelFactory<IAppointmentManager>(new NetTcpBinding(SecurityMode.None), new EndpointAddress(address)).CreateChannel();
            hosts[key] = client;
            return client;
        }

        private static ApptSrchContract Search(string location, int limit)
        {
            return new ApptSrchContract(new AppointmentSearchCriteria
            {
                NXPracticeId = Practice, LocationId = location, StartDate = "20300101", EndDate = "20300131", ResultsLimit = limit
            });
        }

        private static ApptBookRequestContract Booking(string begin)
        {
            return new ApptBookRequestContract(new AppointmentBookingRequest
            {
                NXPracticeId = Practice, PersonId = PersonId, LocationId = "LOC-1", ResourceId = "DR-1",
                AppointmentDate = "20300107", BeginTime = begin, Reason = "Check-up"
            });
        }

        // The job: the portal searches the practice's open times over WCF; booked times, other locations and
        // dates outside the range are left out, and the times come in order.
        [Fact]
        public void SearchAppointmentsAnswersOverWcf()
        {
            IAppointmentManager client = Host(new PluginConfig(Dsn));

            ApptSrchResultContract result = client.SearchAppointments(Search("LOC-1", 0));

            Assert.Null(result.ErrorMessage);
            Assert.Equal(new[] { "20300107 0800-0830 Dr One @ Clinic One", "20300107 0900-0930 Dr One @ Clinic One" },
                result.Data.Select(r => r.StartDate + " " + r.BeginTime + "-" + r.EndTime + " " + r.Resource + " @ " + r.Location).ToArray());
        }

        // The service's MaxSearchResults setting replaces the limit the request carries.
        [Fact]
        public void MaxSearchResultsSettingLimitsTheSearch()
        {
            IAppointmentManager client = Host(new PluginConfig(Dsn).With("MaxSearchResults", "1"));

            ApptSrchResultContract result = client.SearchAppointments(Search(null, 10));

            Assert.Equal(new[] { "0800" }, result.Data.Select(r => r.BeginTime).ToArray());
        }

        // A search that fails reaches the portal as an error contract, not as a fault.
        [Fact]
        public void FailedSearchAnswersWithErrorMessage()
        {
            IAppointmentManager client = Host(new PluginConfig("NoSuchDsn264"));

            ApptSrchResultContract result = client.SearchAppointments(Search("LOC-1", 0));

            Assert.Null(result.Data);
            Assert.Contains("Exception 1 --", result.ErrorMessage);
        }

        // Booking takes the open time and answers with the booked appointment; the practice's task can't be
        // made without the practice management COM component, which the answer says. The same time can't be
        // booked twice.
        [Fact]
        public void BookingTakesTheOpenTimeOnce()
        {
            IAppointmentManager client = Host(new PluginConfig(Dsn));

            AppointmentBookingResponse booked = client.BookAppointment(Booking("0900")).Data;
            AppointmentBookingResponse again = client.BookAppointment(Booking("0900")).Data;

            Assert.Equal(AppointmentBookingResponse.ResultCodeValue.Success, booked.ResultCode);
            Assert.Equal("264", booked.EPMEnterpriseId);
            Assert.Equal(PersonId, booked.BookedAppointment.PersonId);
            Assert.Equal(new DateTime(2030, 1, 7, 9, 0, 0), booked.BookedAppointment.AppointmentDate);
            Assert.Equal("Task Generation Failure", booked.ResultMessage);
            Assert.Equal(AppointmentBookingResponse.ResultCodeValue.AppointmentConflict, again.ResultCode);
            Assert.Null(again.EPMAppointmentId);
            Assert.Equal(new[] { "0800" }, client.SearchAppointments(Search("LOC-1", 0)).Data.Select(r => r.BeginTime).ToArray());
        }

        // A patient the portal knows only by its details is booked as the practice's person of that name and
        // date of birth, whose id comes back.
        [Fact]
        public void ExternalBookingFindsThePersonByDetails()
        {
            IAppointmentManager client = Host(new PluginConfig(Dsn));
            ExtPatient patient = new ExtPatient { Firstname = "Ann", Lastname = "Tester", DOB = "19800101" };
            string personId;

            AppointmentBookingResponse booked = client.BookAppointment(Booking("0800"), patient, "Dr Referrer", out personId).Data;

            Assert.Equal(PersonId, personId);
            Assert.Equal("Ann Tester", booked.BookedAppointment.PatientName);
        }

        // A booking that fails reaches the portal as a response saying so.
        [Fact]
        public void FailedBookingAnswersWithFailureCode()
        {
            IAppointmentManager client = Host(new PluginConfig("NoSuchDsn264"));

            AppointmentBookingResponse response = client.BookAppointment(Booking("0900")).Data;

            Assert.Equal(AppointmentBookingResponse.ResultCodeValue.DataSourceCommunicationFailure, response.ResultCode);
            Assert.Equal("Problem booking appopintment", response.UserFriendlyMsg);
        }

        // The portal finds the practice's patient by name and date of birth; nobody else matches.
        [Fact]
        public void GetPatientFindsPersonByNameAndBirthDate()
        {
            IAppointmentManager client = Host(new PluginConfig(Dsn));

            Assert.Equal(PersonId, client.GetPatient("Ann", "Tester", "19800101").Data.PersonId);
            Assert.Equal(string.Empty, client.GetPatient("Ann", "Tester", "19800102").Data.PersonId);
        }
    }
}
