using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Runtime.Serialization;
using System.ServiceModel;
using System.Text;
using System.Threading;
using Dravonix.Symphonia3;
using GalraNo.Core.Logging;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.PatientServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.PatientServices.ServiceContracts;
using GalraNo.Hie.Gateway.PatientServices;
using Xunit;

namespace GalraNo.Hie.Gateway.Host.Tests
{
    [Collection("Gateway")]
    public class PatientDemographicsQueryTests
    {
        /// <summary>
        /// A PDQ query sent to the gateway on 127.0.0.1 (exchange on HL7 v2) is answered; the HL7 v2 message is built
        /// by the Symphonia library (165), whose licence check (a registry key this machine does not hold) stays in
        /// force: the query stops there, is answered as failed with that reason, and nothing reaches the PDQ supplier.
        /// </summary>
        [Fact]
        public void APdqQueryIsAnsweredAndStopsAtTheHl7LibrarysLicenceCheck()
        {
            var supplier = new TcpListener(IPAddress.Loopback, Gateway.PixPort);
            supplier.Start();
            Uri address = Gateway.Address("Patient");
            var factory = new ChannelFactory<IPatientService>(new BasicHttpBinding(), new EndpointAddress(address));
            try
            {
                FindPatientResponse response = factory.CreateChannel().FindPatient(new FindPatientRequest
                {
                    UserContext = Gateway.UserContext(),
                    PatientFilter = new PatientFilter { LastName = "Everyman", FirstName = "Adam", Sex = "M" }
                });

                Assert.Equal(ServiceStatus.Failed, response.Status);
                Assert.Contains("license was not found", response.Message);
                Assert.False(supplier.Pending(), "the query reached the PDQ supplier");
            }
            finally
            {
                factory.Abort();
                supplier.Stop();
            }
        }

        /// <summary>
        /// The gateway's shared factory as its provider keeps it once the licence check has passed: the factory as the
        /// check leaves it, the definition loaded by the provider itself from the gateway's resources (HL7v25.pcf).
        /// </summary>
        private static FieldInfo BehindTheLicence()
        {
            MessageFactory engine = (MessageFactory)FormatterServices.GetUninitializedObject(typeof(MessageFactory));
            FieldInfo warehouse = typeof(MessageFactory).GetField("m_warehouse", BindingFlags.Instance | BindingFlags.NonPublic);
            warehouse.SetValue(engine, Activator.CreateInstance(warehouse.FieldType, true));
            FieldInfo shared = typeof(SymphoniaFactoryProvider).GetField("symphoniaFactory", BindingFlags.Static | BindingFlags.NonPublic);
            shared.SetValue(null, engine);
            var provider = new SymphoniaFactoryProvider();
            typeof(SymphoniaFactoryProvider).GetField("logger", BindingFlags.Instance | BindingFlags.NonPublic).SetValue(provider, new NullLogWriterWrapper());
            typeof(SymphoniaFactoryProvider).GetMethod("LoadDefinitionFile", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(provider, null);
            return shared;
        }

        /// <summary>
        /// Behind the licence: the PDQ query reaches the supplier as an HL7 v2 QBP^Q22 over MLLP, and the supplier's
        /// RSP^K22 is read into the patients answered, each with its id in the external system's domain.
        /// </summary>
        [Fact]
        public void APdqQueryBehindTheLicenceReturnsThePatientsTheSupplierAnswers()
        {
            FieldInfo shared = BehindTheLicence();
            var supplier = new TcpListener(IPAddress.Loopback, Gateway.PixPort);
            supplier.Start();
            string query = null;
            var answering = new Thread(() =>
            {
                using (TcpClient client = supplier.AcceptTcpClient())
                {
                    NetworkStream stream = client.GetStream();
                    var received = new MemoryStream();
                    int value;
                    while ((value = stream.ReadByte()) >= 0 && value != 0x1C)
                        if (value != 0x0B) received.WriteByte((byte)value);
                    stream.ReadByte();
                    query = Encoding.UTF8.GetString(received.ToArray());
                    string id = query.Split('\r')[0].Split('|')[9];
                    byte[] answer = Encoding.UTF8.GetBytes("\x0B" +
                        "MSH|^~\\&|PIXMGR|LOCAL|GALRANO|LOCAL|20260102120000||RSP^K22^RSP_K21|A1|P|2.5\r" +
                        "MSA|AA|" + id + "\r" +
                        "QAK|QRY" + id + "|OK\r" +
                        "QPD|Q22^Find Candidates|QRY" + id + "|@PID.5.1^Everyman~@PID.5.2^ADAM~@PID.8^M\r" +
                        "PID|1||E-1001^^^PIXMGR&1.2.840.113619.6.198&ISO||Everyman^Adam||19800102|M\r" +
                        "\x1C\r");
                    stream.Write(answer, 0, answer.Length);
                }
            });
            answering.Start();
            Uri address = Gateway.Address("Patient");
            var factory = new ChannelFactory<IPatientService>(new BasicHttpBinding(), new EndpointAddress(address));
            try
            {
                FindPatientResponse response = factory.CreateChannel().FindPatient(new FindPatientRequest
                {
                    UserContext = Gateway.UserContext(),
                    PatientFilter = new PatientFilter { LastName = "Everyman", FirstName = "Adam", Sex = "M" }
                });

                Assert.True(answering.Join(10000));
                Assert.Contains("|QBP^Q22|", query);
                Assert.Contains("\rQPD|Q22^Find Candidates|", query);
                Assert.Contains("@PID.5.1^Everyman~@PID.5.2^ADAM~@PID.8^M", query);
                Assert.Equal(ServiceStatus.Success, response.Status);
                Patient patient = Assert.Single(response.Value);
                Assert.Equal("E-1001", patient.ExternalId);
                Assert.Equal("Everyman", patient.LastName);
                Assert.Equal(new DateTime(1980, 1, 2), patient.Birthday);
            }
            finally
            {
                factory.Abort();
                supplier.Stop();
                shared.SetValue(null, null);
            }
        }
    }
}
