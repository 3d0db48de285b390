using System;
using System.Net;
using System.Net.Sockets;
using System.ServiceModel;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.PatientServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.PatientServices.ServiceContracts;
using GalraNo.Hie.Gateway.PatientServices;
using Xunit;

namespace GalraNo.Hie.Gateway2.Tests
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
            Uri address;
            ServiceHostBase host = Gateway.Open<IPatientService>(typeof(PatientService), out address);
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
                host.Close();
                supplier.Stop();
            }
        }
    }
}
