/*
 * Builds one of each ATNA audit message formatter with fixed sample values and checks that Get
 * returns a non-null message. Every test hands its formatter to Evaluate, which asserts on the
 * output. Only when writeToFolder is true does Evaluate also write the indented XML to a file
 * under folderPath, named after the calling test. GetTestName finds that name by walking the call
 * stack, so the chain from test method to Evaluate to GetTestName must stay exactly two calls
 * deep. In every test the first constructor argument is true and the device ID comes from
 * EnvironmentOptions.Local_DeviceID.
 */
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Text;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Interfaces.Common.Audit;
using GalraNo.Core.Xml;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTest
{
    [TestFixture]
    public class TestAuditMessage
    {
        /// <summary>
        /// The folder for sample output; Evaluate creates it when it does not exist.
        /// </summary>
        private const string folderPath = @"C:\Temp";
        /// <summary>
        /// False by default, so the tests only assert and never touch the file system. Setting it
        /// to true writes one sample XML file per test for inspection.
        /// </summary>
        private bool writeToFolder = false;

        [Test]
        public void Test_ApplicationStart()
        {
            AuditMessageFormatter auditFormatter = new AuditApplicationStart(true,
                                                                             EnvironmentOptions.Local_DeviceID.ToString(),
                                                                             "00001", "UnitTests");

            Evaluate(auditFormatter);
        }

        [Test]
        public void Test_ApplicationStop()
        {
            // AuditApplicationStart, AuditApplicationStop, AuditUserLogin and AuditUserLogout all
            // take the same four arguments, so these four tests differ only in the formatter class
            // they build.
            AuditMessageFormatter auditFormatter = new AuditApplicationStop(true,
                                                                            EnvironmentOptions.Local_DeviceID.ToString(),
                                                                            "00001", "UnitTests");

            Evaluate(auditFormatter);
        }

        [Test]
        public void Test_UserAuthentication_Login()
        {
            AuditMessageFormatter auditFormatter = new AuditUserLogin(true,
                                                                      EnvironmentOptions.Local_DeviceID.ToString(),
                                                                      "00001", "UnitTests");

            Evaluate(auditFormatter);
        }

        [Test]
        public void Test_UserAuthentication_Logout()
        {
            AuditMessageFormatter auditFormatter = new AuditUserLogout(true,
                                                                       EnvironmentOptions.Local_DeviceID.ToString(),
                                                                       "00001", "UnitTests");

            Evaluate(auditFormatter);
        }

        [Test]
        public void Test_PatientRecord()
        {
            // Only non-null output is checked, so these argument values shape the sample file
            // written to disk but do not decide whether the test passes.
            AuditMessageFormatter auditFormatter = new AuditPatientIdentitySource(true,
                                                                                  EnvironmentOptions.Local_DeviceID.ToString(),
                                                                                  "00001", "UnitTests",
                                                                                  true, "NG Clinic", "Rosetta", "RHIO",
                                                                                  "PIX Manager", "1234^^^1.2.3.4.1234",
                                                                                  "", Hl7Version.ver231);

            Evaluate(auditFormatter);
        }

        [Test]
        public void Test_Retrieve_Repository()
        {
            AuditMessageFormatter auditFormatter = new AuditRetrieveDocumentForRepository(true,
                                                                                          EnvironmentOptions.Local_DeviceID.ToString(),
                                                                                          "CHS", "UnitTests",
                                                                                          "http://www.galrano.com/XdsRepository",
                                                                                          new List<string> { "1.2.3.4.1", "1.2.3.4.2", "1.2.3.4.3" });

            Evaluate(auditFormatter);
        }

        [Test]
        public void Test_PDQSupplier()
        {
            AuditMessageFormatter auditFormatter = new AuditPDQSupplier(true,
                                                                        EnvironmentOptions.Local_DeviceID.ToString(),
                                                                        "enterprise", "process",
                                                                        "sendingFacility", "sendingApplication",
                                                                        "receivingFacility", "receivingApplication",
                                                                        new List<string> { "1234^^^1.2.3.4.1234" },
                                                                        "@PID.5.1.1=Name", Hl7Version.ver231);

            Evaluate(auditFormatter);
        }

        [Test]
        public void Test_PIXConsumer()
        {
            AuditMessageFormatter auditFormatter = new AuditPIXConsumer(true,
                                                                        EnvironmentOptions.Local_DeviceID.ToString(),
                                                                        "enterprise", "process",
                                                                        "sendingFacility", "sendingApplication",
                                                                        "receivingFacility", "receivingApplication",
                                                                        "1234^^^1.2.3.4.1234", "QPD|Segment|here",
                                                                        Hl7Version.ver231);

            Evaluate(auditFormatter);
        }

        [Test]
        public void Test_PnR_Repository()
        {
            AuditMessageFormatter auditFormatter = new AuditProvideAndRegisterForRepository(true,
                                                                                            EnvironmentOptions.Local_DeviceID.ToString(),
                                                                                            "CHS", "UnitTests",
                                                                                            "http://www.galrano.com/PublishingEhrService",
                                                                                            "192.168.10.10",
                                                                                            "http://www.galrano.com/XdsRepository",
                                                                                            "192.168.20.20", "1234^^^1.2.3.4.1234",
                                                                                            "1.2.3.4.1234");

            Evaluate(auditFormatter);
        }

        private void Evaluate(AuditMessageFormatter auditFormatter)
        {
            // Get returns the message as a string. Only null is rejected, so an empty string still
            // passes this assertion.
            string bytes = auditFormatter.Get();
            Assert.That(bytes, Is.Not.Null);

            if (writeToFolder)
            {
                if (!Directory.Exists(folderPath))
                {
                    Directory.CreateDirectory(folderPath);
                }

                // For example, when called from Test_PnR_Repository this builds
                // C:\Temp\Sample_ATNA_PnR_Repository.xml, and each later run overwrites that same
                // file.
                string fullFilename = string.Format(@"{0}\Sample_ATNA_{1}.xml", folderPath, GetTestName());

                // The text is indented by XmlHelpers.IndentXml and written with Encoding.UTF8,
                // which puts a byte order mark at the start of the file.
                File.WriteAllText(fullFilename, XmlHelpers.IndentXml(bytes), Encoding.UTF8);
            }
        }

        /// <summary>
        /// Frame 0 is GetTestName itself, frame 1 is Evaluate and frame 2 is the test method. This
        /// must therefore be called directly from Evaluate, and Evaluate directly from a test;
        /// adding another call level in between would return the wrong method's name.
        /// </summary>
        private static string GetTestName()
        {
            StackTrace stackTrace = new StackTrace();
            string name = stackTrace.GetFrame(2).GetMethod().Name;
            // Replace removes every occurrence of "Test_", not only the prefix, and a method name
            // without it is returned unchanged.
            return name.Replace("Test_", "");
        }
    }
}
