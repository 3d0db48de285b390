/*
 * NUnit tests that run HttpClientProviderDecodedUrl.Get against an invalid URL and against a live
 * site. They configure the provider through the same "Url" and null "CertificatePath" options as
 * the HttpClientProviderBase tests. SetUp builds a new batch-mode AgentInfo before each test.
 */
using System;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests.Interfaces.TransportLayer
{
    [TestFixture]
    public class TestHttpClientProviderDecodedUrl
    {

        AgentInfo agentInfo;

        [SetUp]
        public void Init()
        {
            agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null,
                AgentBehaviorInfo.DirectionEnum.Bi, AgentBehaviorInfo.DTLFormatEnum.HL7, AgentBehaviorInfo.ProcessingTypeEnum.Batch);
        }

        [Test]
        [ExpectedException(typeof(UriFormatException))] 
        public void TestSynchGetInvalidUrl()
        {
            agentInfo.Options["Url"] = new NGValue("This is not a URL");
            agentInfo.Options["CertificatePath"] = new NGValue(null);


            // A string that is not a URI must make Get throw UriFormatException; no other outcome
            // passes.
            HttpClientProviderDecodedUrl httpPost = new HttpClientProviderDecodedUrl(agentInfo);
            httpPost.Get();
        }
        
        [Test]
        public void TestSynchGetSuccess()
        {
            agentInfo.Options["Url"] = new NGValue("http://www.google.com");
            agentInfo.Options["CertificatePath"] = new NGValue(null);

            HttpClientProviderDecodedUrl httpPost = new HttpClientProviderDecodedUrl(agentInfo);
            String response = httpPost.Get();

            // The response must contain "About Google", so this test depends on network access and
            // on the site's current content.
            Assert.IsTrue(response.IndexOf("About Google") >= 0);
        }
    }
}
