using System;
using System.Configuration;
using System.ServiceModel;
using GalraNo.PatientPortal.Contract.Audit;
using GalraNo.PatientPortal.Contract.PatientChart;
using GalraNo.PatientPortal.Contract.PHR;
using GalraNo.PatientPortal.Proxy;
using Xunit;

namespace GalraNo.iFX.Tests
{
    /// <summary>The data point and PDF operations of the PHR manager's contract (same name and namespace on the wire).</summary>
    [ServiceContract(Name = "IPhrManager", Namespace = "http://www.galrano.com/PatientPortal")]
    public interface IPhrDataPointService
    {
        [OperationContract]
        CcdDataPointHtml[] GetDataPointHtml(Guid requestId);

        [OperationContract]
        byte[] GetPdfStreamForDownload(Guid requestId, Guid documentId, string personName, Guid practiceId, string inline, string source);
    }

    /// <summary>The practice lookup and PDF operations of the chart manager's contract (same name and namespace on the wire).</summary>
    [ServiceContract(Name = "IPatientChartManager", Namespace = "http://www.vendor.example/PatientPortal")]
    public interface IChartPersonPracticesService
    {
        [OperationContract]
        PhrUnlockedPractice[] GetPersonPractices(Guid personId);

        [OperationContract]
        byte[] GetPdfStream(Guid documentId, AuditEntry auditEntry);
    }

    /// <summary>
    /// Test host that answers with text as long as a CCD's and with a PDF of a few pages: 20000
    /// characters or bytes, more than the reader's default string and array quotas.
    /// </summary>
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single)]
    public class LargeStringService : IPhrDataPointService, IChartPersonPracticesService
    {
        public static readonly string Text = new string('c', 20000);

        public CcdDataPointHtml[] GetDataPointHtml(Guid requestId)
        {
            return new[] { new CcdDataPointHtml { DataPoint = requestId.ToString(), DataPointHtml = Text } };
        }

        public static readonly byte[] Pdf = new byte[20000];

        public byte[] GetPdfStreamForDownload(Guid requestId, Guid documentId, string personName, Guid practiceId, string inline, string source)
        {
            return Pdf;
        }

        public byte[] GetPdfStream(Guid documentId, AuditEntry auditEntry)
        {
            return Pdf;
        }

        public PhrUnlockedPractice[] GetPersonPractices(Guid personId)
        {
            return new[] { new PhrUnlockedPractice { PracticeId = personId, PracticeName = Text } };
        }
    }

    /// <summary>The PHR and chart proxies read answers that carry long strings, such as a CCD, and whole PDFs.</summary>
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
        public void PhrProxyReadsAPdfLargerThanTheDefaultArrayQuota()
        {
            var host = Host<IPhrDataPointService>(typeof(PhrProxy));
            try
            {
                using (var proxy = new PhrProxy(BaseAddress))
                {
                    var pdf = proxy.GetPdfStreamForDownload(Guid.NewGuid(), Guid.NewGuid(), "Tester, Ann", Guid.NewGuid(), "true", "portal");

                    Assert.Equal(LargeStringService.Pdf, pdf);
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

        [Fact]
        public void PatientChartProxyReadsAPdfLargerThanTheDefaultArrayQuota()
        {
            var host = Host<IChartPersonPracticesService>(typeof(PatientChartProxy));
            try
            {
                using (var proxy = new PatientChartProxy(BaseAddress))
                {
                    var pdf = ((IPatientChartManager)proxy).GetPdfStream(Guid.NewGuid(), new AuditEntry());

                    Assert.Equal(LargeStringService.Pdf, pdf);
                }
            }
            finally
            {
                host.Close();
            }
        }
    }
}
