/*
 * Feeds two sample demographic records, one fixed-width and one semicolon-delimited, through their
 * layout-specific parsers and checks the EZiREM document each one fills. SetUp rebuilds the agent
 * options before every test. Each test then creates a fresh EZiREM, parses its record into it, and
 * passes control to a private verifier. The verifier reads the custom-field nodes and the name
 * values back through XPath. The iRem field is the only state a test shares with its verifier, so
 * a verifier must run after Parse in the same test.
 */
using System;
using System.Xml.XPath;
using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;


namespace GalraNo.Interfaces.UnitTests
{
    [TestFixture]
    public class TestDorbeNiaParser
    {
        /// <summary>
        /// Rebuilt in SetUp for every test, so options set or read by one test start from the same
        /// values in the next.
        /// </summary>
        private AgentInfo agentInfo;
        private EZiREM iRem;

        [SetUp]
        public void Init()
        {
            // Both name arguments use the shared test agent name, and the connection details come
            // from the DBInfo singleton.
            agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName,
                                      new SubClassAgentOptions(),
                                      DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password);

            agentInfo.Options["Practice_Id"] = new NGValue("0002");
            agentInfo.Options["External_System_Name"] = new NGValue("Orchard");
            agentInfo.Options["IDSettings"] = new NGValue(string.Empty);
        }

        [Test]
        public void Should_Parse_Content_For_WB()
        {
            // Assigned here rather than in SetUp, and VerifyWbiRem reads this field to see the
            // document this test filled.
            iRem = new EZiREM(agentInfo);
            var wmiParser = new DorbeNiaDemoParser(agentInfo);
            // Fields are found by column position and padded with spaces, and the record ends in
            // CRLF.
            string content = ("WB Smith                         John                          00001250719491116MUS 37471               555 010 0142M                                                                      J 5-981                       N/A                                               South Asia Sector Units                                          South Asia               Poverty Reduction and Economic Management                        HQ Consultant ST         Terminated                    Consultant                                                          201001262008073120120311WASJ                                  KATHERINE                          12345 Sample Maple Street                                                                                                                   ANYTOWN                       MDUS 20000               555 010 0142        555 010 0199        SP                            J.                                 Matthew                            Sample Co                          Sampleton Pkwy                                                                                           PALO ALTO                     CAUS 94300               555-010-0177                            CH                            12345 Sample Maple Street                                                                 ANYTOWN             MDUS 20000               \r\n");
            wmiParser.Parse(content, iRem);
            VerifyWbiRem();
        }

        [Test]
        public void Should_Parse_Content_For_BRIVOFEN()
        {
            iRem = new EZiREM(agentInfo);
            var wmiParser = new BRIVOFENDemoParser(agentInfo);
            // Fields are separated by semicolons and keep their trailing padding. The name field
            // is surname and first name joined by a comma, with a period and an apostrophe that
            // VerifyImfiRem expects to be removed.
            string content = ("BRIVOFEN;Leste.r,Judithy's   ;21323N;2002/01/12;2013/05/30;F;1959/02/17;GBR;F  ;P  ;MSC HQ209-003  ;(202)555-0143;(301)555-0188;   ;1995/10/05;TGS;C;N;    ;    ;    ;    ; 0.0;8551 Maple Lane                 ;                                    ;Anytown                       ;MD;U.S.        ;20000     ;\r\n");
            wmiParser.Parse(content, iRem);
            VerifyImfiRem();
        }

        private void VerifyWbiRem()
        {
            EZNodeList nodes = iRem.GetNodes("/iREM/demographics/patientInfo/customFields/customField");
            // The WB layout is expected to produce 38 customField elements under patientInfo.
            int count = 38;

            Assert.That(count, Is.EqualTo(nodes.Count));

            string lastName = iRem.GetNodeValue("/iREM/demographics/patientInfo/name/lastName");
            Assert.AreEqual(lastName, "Smith");

            string firstName = iRem.GetNodeValue("/iREM/demographics/patientInfo/name/firstName");
            Assert.AreEqual(firstName, "John");
        }

        private void VerifyImfiRem()
        {
            EZNodeList nodes = iRem.GetNodes("/iREM/demographics/patientInfo/customFields/customField");
            // The BRIVOFEN layout maps 14 custom fields from the record above.
            int count = 14;

            Assert.That(count, Is.EqualTo(nodes.Count));

            string lastName = iRem.GetNodeValue("/iREM/demographics/patientInfo/name/lastName");
            // The period in the raw surname is gone, and the first-name check below shows the
            // apostrophe is dropped the same way.
            Assert.AreEqual(lastName, "Lester");

            string firstName = iRem.GetNodeValue("/iREM/demographics/patientInfo/name/firstName");
            Assert.AreEqual(firstName, "Judithys");
        }
    }
}
