/*
 * NUnit tests that drive HttpClientProviderBase.Get through the options of an AgentInfo. Each test
 * writes a "Url" option and a null "CertificatePath" option, builds a new provider from agentInfo,
 * and calls Get. Results are checked either by the exception type the test expects or by searching
 * the returned text. These tests make real network requests, so their outcome depends on network
 * access and on the live content of the addressed sites.
 */
using System;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.Common;
using System.Net;

namespace GalraNo.Interfaces.UnitTest
{
    [TestFixture]
    public class TestHttpClientProviderBase
    {
        AgentInfo agentInfo;

        [SetUp]
        public void Init()
        {
            // A new AgentInfo is built before every test, so Url and CertificatePath values set by
            // one test do not carry into the next.
            this.agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null,
                AgentBehaviorInfo.DirectionEnum.Bi, AgentBehaviorInfo.DTLFormatEnum.HL7, AgentBehaviorInfo.ProcessingTypeEnum.Batch);

        }

        [Test]
        [ExpectedException(typeof(UriFormatException))] 
        public void TestSynchGetInvalidUrl()
        {
            // The Url value is not a valid URI, so the test passes only if Get throws
            // UriFormatException.
            agentInfo.Options["Url"] = new NGValue("This is not a URL");
            agentInfo.Options["CertificatePath"] = new NGValue(null);

            HttpClientProviderBase httpPost = new HttpClientProviderBase(agentInfo);
            httpPost.Get();
        }

        [Test]
        [ExpectedException(typeof(WebException))]
        public void TestSynchGetNoPage()
        {
            // The test passes only if Get throws a WebException for this address.
            agentInfo.Options["Url"] = new NGValue("http://www.ThisPageDoesNotExist.html");
            agentInfo.Options["CertificatePath"] = new NGValue(null);

            HttpClientProviderBase httpPost = new HttpClientProviderBase(agentInfo);
            httpPost.Get();
        }

        [Test]
        public void TestSynchGetSuccess()
        {
            agentInfo.Options["Url"] = new NGValue("http://www.google.com");
            agentInfo.Options["CertificatePath"] = new NGValue(null);

            HttpClientProviderBase httpPost = new HttpClientProviderBase(agentInfo);
            String response = httpPost.Get();

            // Passes only while the live page contains the text "About Google".
            Assert.IsTrue(response.IndexOf("About Google") >= 0);
        }

        [Test]
        public void TestSynchTimeoutOK()
        {
            agentInfo.Options["Url"] = new NGValue("http://www.google.com");
            agentInfo.Options["CertificatePath"] = new NGValue(null);

            HttpClientProviderBase httpPost = new HttpClientProviderBase(agentInfo);
            // Timeout is set before Get is called; the assertion is the same as in
            // TestSynchGetSuccess.
            httpPost.Timeout = 30000;
            String response = httpPost.Get();

            Assert.IsTrue(response.IndexOf("About Google") >= 0);
        }

        [Test]
        public void TestLocalServer()
        {
            // Any exception, including one caused by an unreachable host, is written to the
            // console and not rethrown, so this test never fails.
            try
            {
                agentInfo.Options["Url"] = new NGValue("http://192.168.18.8:10000/StyleSheets/CCD_galrano.xsl");
                agentInfo.Options["CertificatePath"] = new NGValue(null);

                HttpClientProviderBase httpPost = new HttpClientProviderBase(agentInfo);
                httpPost.Get();
            }
            catch (Exception ex)
            {
                Console.Write(ex.Message);
            }
        }
    }
}
