using System;
using System.Configuration;
using System.ServiceModel;
using GalraNo.PatientPortal.Contract.PatientChart;
using GalraNo.PatientPortal.Proxy;
using Xunit;

namespace GalraNo.iFX.Tests
{
    /// <summary>The two practice operations of the chart manager's contract (same name and namespace on the wire).</summary>
    [ServiceContract(Name = "IPatientChartManager", Namespace = "http://www.vendor.example/PatientPortal")]
    public interface IChartPracticesService
    {
        [OperationContract]
        PhrUnlockedPractice[] GetPractices(Guid[] personIds);

        [OperationContract]
        PhrUnlockedPractice[] GetPersonPractices(Guid personId);
    }

    /// <summary>Test host of the chart manager's practice lookups: one practice per call, named by the operation.</summary>
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single)]
    public class ChartPracticesService : IChartPracticesService
    {
        public PhrUnlockedPractice[] GetPractices(Guid[] personIds)
        {
            return new[] { new PhrUnlockedPractice { PracticeId = personIds[0], PracticeName = "GetPractices" } };
        }

        public PhrUnlockedPractice[] GetPersonPractices(Guid personId)
        {
            return new[] { new PhrUnlockedPractice { PracticeId = personId, PracticeName = "GetPersonPractices" } };
        }
    }

    public class PatientChartProxyTests
    {
        [Fact]
        public void PersonPracticesAreAskedOfThePersonPracticesOperation()
        {
            var baseAddress = ConfigurationManager.AppSettings["Services/BaseAddress"];
            var host = new ServiceHost(new ChartPracticesService(), new Uri(baseAddress));
            host.AddServiceEndpoint(typeof(IChartPracticesService), new NetTcpBinding(SecurityMode.None), typeof(PatientChartProxy).FullName.Replace("Proxy", "Manager"));
            host.Open();
            try
            {
                using (var proxy = new PatientChartProxy(baseAddress))
                {
                    var personId = Guid.NewGuid();
                    var practice = ((IPatientChartManager)proxy).GetPersonPractices(personId)[0];

                    Assert.Equal(personId, practice.PracticeId);
                    Assert.Equal("GetPersonPractices", practice.PracticeName);
                }
            }
            finally
            {
                host.Close();
            }
        }
    }
}
