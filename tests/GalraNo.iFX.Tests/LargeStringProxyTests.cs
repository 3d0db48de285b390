using System;
using System.Configuration;
using System.ServiceModel;
using GalraNo.PatientPortal.Contract.PatientChart;
using GalraNo.PatientPortal.Contract.PHR;
using GalraNo.PatientPortal.Proxy;
using Xunit;

namespace GalraNo.iFX.Tests
{
    /// <summary>The data point operation of the PHR manager's contract (same name and namespace on the wire).</summary>
    [ServiceContract(Name = "IPhrManager", Namespace = "http://www.galrano.com/PatientPortal")]
    public interface IPhrDataPointService
    {
        [OperationContract]
        CcdDataPointHtml[] GetDataPointHtml(Guid requestId);
    }

    /// <summary>The practice lookup of the chart manager's contract (same name and namespace on the wire).</summary>
    [ServiceContract(Name = "IPatientChartManager", Namespace = "http://www.vendor.example/PatientPortal")]
    public interface IChartPersonPracticesService
    {
        [OperationContract]
        PhrUnlockedPractice[] GetPersonPractices(Guid personId);
    }

    /// <summary>Test host that answers with text as long as a CCD's: 20000 characters, more than the reader's default string quota.</summary>
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single)]
    public class LargeStringService : IPhrDataPointService, IChartPersonPracticesService
    {
        public static readonly string Text = new string('c', 20000);

        public CcdDataPointHtml[] GetDataPointHtml(Guid requestId)
        {
            return new[] { new CcdDataPointHtml { DataPoint = requestId.ToString(), DataPointHtml = Text } };
        }

        public PhrUnlockedPractice[] GetPersonPractices(Guid personId)
        {
            return new[] { new PhrUnlockedPractice { PracticeId = personId, PracticeName = Text } };
        }
    }

    /// <summary>The PHR and chart proxies read answers that carry long strings, such as a CCD.</summary>
    public class LargeStringProxyTests
    {
        private static readonly string BaseAddress = ConfigurationManager.AppSettings["Services/BaseAddress"];

        private static ServiceHost Host<TContract>(Type proxyType)
        {
            var host = new ServiceHost(new LargeStringService(), new Uri(BaseAddress));
            host.AddServiceEndpoint(typeof(TContract), new NetTcpBinding(SecurityMode.None), proxyType.FullName.Replace("Proxy", "Manager"));
            host.Open();
            return host;
        }

        [Fact]
        public void PhrProxyReadsADataPointLongerThanTheDefaultStringQuota()
        {
            var host = Host<IPhrDataPointService>(typeof(PhrProxy));
            try
            {
                using (var proxy = new PhrProxy(BaseAddress))
                {
                    var requestId = Guid.NewGuid();
                    var point = proxy.GetDataPointHtml(requestId)[0];

                    Assert.Equal(requestId.ToString(), point.DataPoint);
                    Assert.Equal(LargeStringService.Text, point.DataPointHtml);
                }
            }
            finally
            {
                host.Close();
            }
        }

        [Fact]
        public void PatientChartProxyReadsAStringLongerThanTheDefaultStringQuota()
        {
            var host = Host<IChartPersonPracticesService>(typeof(PatientChartProxy));
            try
            {
                using (var proxy = new PatientChartProxy(BaseAddress))
                {
                    var personId = Guid.NewGuid();
                    var practice = ((IPatientChartManager)proxy).GetPersonPractices(personId)[0];

                    Assert.Equal(personId, practice.PracticeId);
                    Assert.Equal(LargeStringService.Text, practice.PracticeName);
                }
            }
            finally
            {
                host.Close();
            }
        }
    }
}
