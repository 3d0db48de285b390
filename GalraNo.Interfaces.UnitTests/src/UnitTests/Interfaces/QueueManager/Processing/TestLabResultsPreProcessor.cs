/*
 * Tests LabResultsPreProcessor, which works on a message's OriginalIREM and ModifiedIREM. For a
 * laboratory-result message, patient birth date, sex and names changed in ModifiedIREM must be put
 * back from OriginalIREM, while the patient ids held in ModifiedIREM must survive. A message with
 * another purpose must leave an equal pair equal. The tests build both IREMs from one helper
 * element, edit the copy through XPath, and compare the serialized strings after
 * PreProcessMessage.
 */
#region NameSpaces

using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using System.Xml.Linq;
using GalraNo.Interfaces.QueueManager.Processing;
using NUnit.Framework;
using Rhino.Mocks;
using System;
using System.Xml.XPath;

#endregion

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Processing
{
    [TestFixture]
    public class TestLabResultsPreProcessor
    {
        private LabResultsPreProcessor sut;
        private ICoreLogger logger;

        [SetUp]
        public void SetUp()
        {
            logger = MockRepository.GenerateMock<ICoreLogger>();
            // Rebuilt before every test; the null-logger test replaces it with a construction that
            // must throw ArgumentNullException.
            sut = new LabResultsPreProcessor(logger);
        }

        [Test, ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Logger_Throws_Exception()
        {
            sut = new LabResultsPreProcessor(null);
        }

        [Test]
        public void Test_PreProcessMessage_RestorePatientInfo()
        {
            // ARRANGE - create two IREMs, matching media type, purpose; different sex & amd
            XElement originalIrem = IRemXDocumentHelper.CreateIRemWithPatient();
            // Parsing the original's text gives an independent copy, so the edits below touch only
            // the modified IREM.
            XDocument modifiedXDoc = IRemXDocumentHelper.CreateIRemXDocument(originalIrem.ToString());
            XElement patient = modifiedXDoc.XPathSelectElement("//iREM/demographics/patientInfo");
            patient.Element("dob").Value = "19700101";
            patient.Element("sex").Value = "U";
            XElement name = patient.Element("name");
            string unitTestString = "UnitTest";
            name.Element("lastName").Value = unitTestString;
            name.Element("firstName").Value = unitTestString;
            name.Element("middleName").Value = unitTestString;

            // ARRANGE - create message to call Lab PreProcessor
            MessageRowTestHelper message = new MessageRowTestHelper()
            {
                Type = Purpose.ReceiveLaboratoryResult.ToString(),
                OriginalIREM = originalIrem.ToString(),
                ModifiedIREM = modifiedXDoc.ToString()
            };

            // Guards the setup: if the edits had left the text unchanged, the later equality would
            // prove nothing.
            Assert.AreNotEqual(message.OriginalIREM, message.ModifiedIREM);

            // ACT - call PreProcessor
            sut.PreProcessMessage(message);

            // ASSERT - replace has occured
            Assert.AreEqual(message.OriginalIREM, message.ModifiedIREM);
        }

         /// <summary>
         /// Here only the ids under patientInfo differ between the two IREMs, and the three edited
         /// values must still be in ModifiedIREM after processing. Together with the previous test,
         /// this shows that birth date, sex and name come from the original while the ids stay from
         /// the modified copy.
         /// </summary>
         [Test]
        public void Test_PreProcessMessage_KeepIDs()
        {
            // ARRANGE - create two IREMs, matching media type, purpose; different sex & amd
            XElement originalIrem = IRemXDocumentHelper.CreateIRemWithPatient();
            XDocument modifiedXDoc = IRemXDocumentHelper.CreateIRemXDocument(originalIrem.ToString());
            
            string patientIDsPath = "//iREM/demographics/patientInfo/ids";
            string ngIDKey = "ngPersonID";
            string ssnKey = "ssn";
            string personNumberKey = "personNumber";
            XElement patientIDs = modifiedXDoc.XPathSelectElement(patientIDsPath);
            patientIDs.Element(ngIDKey).Value = "456EE55E-03AF-4F8D-901E-E36BB7C513F6";
            patientIDs.Element(ssnKey).Value = "2158675309";
            patientIDs.Element(personNumberKey).Value = "215";

            // ARRANGE - create message to call Lab PreProcessor
            MessageRowTestHelper message = new MessageRowTestHelper()
            {
                Type = Purpose.ReceiveLaboratoryResult.ToString(),
                OriginalIREM = originalIrem.ToString(),
                ModifiedIREM = modifiedXDoc.ToString()
            };


            // ACT - call PreProcessor
            sut.PreProcessMessage(message);

            // ASSERT - id elements unchanged
            XDocument resultIremXDoc = IRemXDocumentHelper.CreateIRemXDocument(message.ModifiedIREM);
            // The result is parsed again from the ModifiedIREM string, so the check sees what the
            // pre-processor wrote back rather than the earlier in-memory element.
            patientIDs = resultIremXDoc.XPathSelectElement(patientIDsPath);
            Assert.AreEqual(patientIDs.Element(ngIDKey).Value, "456EE55E-03AF-4F8D-901E-E36BB7C513F6");
            Assert.AreEqual(patientIDs.Element(ssnKey).Value, "2158675309");
            Assert.AreEqual(patientIDs.Element(personNumberKey).Value, "215");
        }

         /// <summary>
         /// The message is typed SendMedication, and both IREM strings are serialized from the same
         /// element, so they start equal. The test requires the pre-processor to leave them equal
         /// for this non-lab purpose.
         /// </summary>
         [Test]
         public void Test_Process_Does_Not_Change_Non_Lab_Messages()
         {
             //ARRANGE
             XElement irem =
                 IRemXDocumentHelper.CreateMedicationIRem();
             XElement originalIrem =
                 irem;
             var message =
                 new MessageRowTestHelper
                     {
                         Type = Purpose.SendMedication.ToString(),
                         OriginalIREM = irem.ToString(),
                         ModifiedIREM = originalIrem.ToString()
                     };

             //ACT
             sut.PreProcessMessage(message);

             //ASSERT
             Assert.AreEqual(message.OriginalIREM,
                             message.ModifiedIREM);
         }
    }
}
