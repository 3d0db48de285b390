/*
 * Exercises HttpClientProvider.Get() against different URLs. SetUp builds a fresh AgentInfo before
 * every test. Each test then writes the Url and CertificatePath options into it, constructs the
 * provider from that AgentInfo and calls Get(), so the options are always in place before
 * construction. Failures are checked through NUnit's ExpectedException attribute, and successes by
 * searching the returned text.
 */
using System;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.TransportLayer;

namespace GalraNo.Interfaces.UnitTest
{
    [TestFixture]
    public class TestHttpClientProvider
    {
        AgentInfo agentInfo;
        
        /// <summary>
        /// NUnit runs this before each test, so option values written by one test never carry over
        /// into the next.
        /// </summary>
        [SetUp]
        public void Init()
        {
            SubClassAgentOptions subClassAgent = new SubClassAgentOptions();

            agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName,
                subClassAgent, DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null,
                AgentBehaviorInfo.DirectionEnum.Send, AgentBehaviorInfo.DTLFormatEnum.GalraNo,
                AgentBehaviorInfo.ProcessingTypeEnum.FileCopy);
        }
    
        /// <summary>
        /// Get() with a value that is not a URL must throw a UriFormatException.
        /// </summary>
        [ExpectedException(typeof(System.UriFormatException))]
        [Test]
        public void TestSynchGetInvalidUrl()
        {                      
            agentInfo.Options["Url"] = new NGValue("This is not a URL");
            // A null certificate path is set explicitly in every test rather than left unset.
            agentInfo.Options["CertificatePath"] = new NGValue(null);

            HttpClientProvider httpClientProvider = new HttpClientProvider(agentInfo);
            httpClientProvider.Get();
        }

        /// <summary>
        /// Get() on a URL that cannot be reached must throw a WebException.
        /// </summary>
        [ExpectedException(typeof(System.Net.WebException))]
        [Test]
        public void TestSynchGetNoPage()
        {
            agentInfo.Options["Url"] = new NGValue("http://www.ThisPageDoesNotExist.html");
            agentInfo.Options["CertificatePath"] = new NGValue(null);

            HttpClientProvider httpClientProvider = new HttpClientProvider(agentInfo);

            httpClientProvider.Get();
        }
        
        [Test]
        public void TestSynchGetSuccess()
        {
            agentInfo.Options["Url"] = new NGValue("http://www.google.com");
            agentInfo.Options["CertificatePath"] = new NGValue(null);

            HttpClientProvider httpClientProvider = new HttpClientProvider(agentInfo);
            string httpWebResponse = httpClientProvider.Get();

            // The check passes when the marker text appears anywhere in the response; IndexOf
            // returns -1 only when it is absent.
            Assert.IsTrue(httpWebResponse.IndexOf("About Google") >= 0);
        }

        [Test]
        public void TestSynchTimeoutOK()
        {
            agentInfo.Options["Url"] = new NGValue("http://www.google.com");
            agentInfo.Options["CertificatePath"] = new NGValue(null);

            HttpClientProvider httpClientProvider = new HttpClientProvider(agentInfo);
            // The timeout is assigned after construction and before Get(), the only order this
            // test shows.
            httpClientProvider.Timeout = 30000;                        
            string httpWebResponse = httpClientProvider.Get();

            Assert.IsTrue(httpWebResponse.IndexOf("About Google") >= 0);
        }

        [Test]
        public void TestLocalServer()
        {
            // Any exception is written to the console and swallowed, so this test passes whether
            // or not the server answers.
            try
            {
                agentInfo.Options["Url"] = new NGValue("http://203.0.113.8:10000/StyleSheets/CCD_galrano.xsl");
                agentInfo.Options["CertificatePath"] = new NGValue(null);

                HttpClientProvider httpClientProvider = new HttpClientProvider(agentInfo);
                httpClientProvider.Get();
            }
            catch (System.Exception except)
            {
                Console.Write(except.Message);
            }
        }
    }
}
