/*
 * NUnit tests that check IRemReader turns a serialized IREM XML message into typed sections:
 * message detail, location, provider, demographics, encounters, allergies, medications,
 * immunizations, documents and HIE documents. Each test follows the same three steps. First it
 * builds a fixture XElement with IRemXDocumentHelper, then it passes the serialized text to
 * Test_IREM_Obeys_Schema, then it constructs a new IRemReader from that same string and reads one
 * section property. Nothing is shared between tests: every test parses its own fresh reader, so
 * the tests can run in any order.
 */
using System.Xml.Linq;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Core;
using GalraNo.Interfaces.QueueManager.IREM;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.IREM
{
    [TestFixture]
    public partial class TestIRemReader
    {
        #region Test Methods

        #region MessageDetail Tests

        /// <summary>
        /// Checks the message-level header: the message type and the external system's identity.
        /// </summary>
        [Test]
        public void Test_Message_Detail_Extraction()
        {
            // The helper's first argument is expected back as ExternalSystem.Id and the second as
            // ExternalSystem.Name, so swapping them would fail the assertions below.
            XElement testXElement = IRemXDocumentHelper.CreateIRemWithExternalSystem("SystemAlpha", "SystemBravo");
            // Validating the fixture before parsing means a fixture that breaks the schema fails
            // here, separately from a failure inside the reader.
            Test_IREM_Obeys_Schema(testXElement.ToString());

            // IRemReader takes the XML as a string rather than the XElement, so each test
            // serializes the fixture with ToString.
            MessageDetail reader = new IRemReader(testXElement.ToString()).MessageDetail;
            // The "LabResults" message type is not passed in by this test; it comes from what the
            // helper puts into the fixture.
            Assert.AreEqual("LabResults", reader.MessageType);
            Assert.AreEqual("SystemAlpha", reader.ExternalSystem.Id);
            Assert.AreEqual("SystemBravo", reader.ExternalSystem.Name);
        }

        #endregion

        #region Location Tests

        /// <summary>
        /// Reuses the lab-order fixture and checks only the location identifier it carries.
        /// </summary>
        [Test]
        public void Test_Location_Extraction()
        {
            XElement testXElement = IRemXDocumentHelper.CreateLabOrderIRem();
            Test_IREM_Obeys_Schema(testXElement.ToString());

            // The expected "LocationID1" is set by CreateLabOrderIRem, not by this test.
            Location reader = new IRemReader(testXElement.ToString()).Location;
            Assert.AreEqual("LocationID1", reader.LocationId);
        }

        #endregion

        #region Provider Tests

        /// <summary>
        /// Checks that the four name and id fields of a provider are mapped to the matching
        /// Provider properties.
        /// </summary>
        [Test]
        public void Test_Provider_Extraction()
        {
            XElement testXElement = IRemXDocumentHelper.CreateIRemWithProvider();
            Test_IREM_Obeys_Schema(testXElement.ToString());

            Provider reader = new IRemReader(testXElement.ToString()).Provider;
            Assert.AreEqual("FirstName1", reader.FirstName);
            Assert.AreEqual("LastName1", reader.LastName);
            Assert.AreEqual("MiddleName1", reader.MiddleName);
            Assert.AreEqual("Id1", reader.ProviderId);
        }

        /// <summary>
        /// Expects exactly the same values as the standard provider test, so the Provider property
        /// must give identical output whether the fixture uses the HIE provider form or the
        /// standard form.
        /// </summary>
        [Test]
        public void Test_HIE_Provider_Extraction()
        {
            XElement testXElement = IRemXDocumentHelper.CreateIRemWithHieProvider();
            Test_IREM_Obeys_Schema(testXElement.ToString());

            Provider reader = new IRemReader(testXElement.ToString()).Provider;
            Assert.AreEqual("FirstName1", reader.FirstName);
            Assert.AreEqual("LastName1", reader.LastName);
            Assert.AreEqual("MiddleName1", reader.MiddleName);
            Assert.AreEqual("Id1", reader.ProviderId);
        }

        #endregion Provider Tests

        #region Demographics Tests

        /// <summary>
        /// Checks every demographics field for a patient that has one external identifier.
        /// </summary>
        [Test]
        public void Test_Demographics_Extraction_With_Single_External_Id()
        {
            XElement testXElement = IRemXDocumentHelper.CreateIRemWithPatient();
            Test_IREM_Obeys_Schema(testXElement.ToString());

            Demographics demographics = new IRemReader(testXElement.ToString()).Demographics;
            // The phone number is reached through ContactInfo.Home, so the reader must build the
            // nested contact objects, not just flat fields.
            Assert.AreEqual("PhoneNumber", demographics.ContactInfo.Home.Number);
            // DOB is compared as the raw string "19550614", so the reader passes the date through
            // as text rather than parsing it.
            Assert.AreEqual("19550614", demographics.DOB);
            // With a single external id, the entry is at index 0 of PersonExternalIds.
            Assert.AreEqual("ExternalId", demographics.PersonExternalIds[0].ExternalId);
            Assert.AreEqual("externalSystemId", demographics.PersonExternalIds[0].ExternalSystemId);
            Assert.AreEqual("FirstName", demographics.FirstName);
            Assert.AreEqual("LastName", demographics.LastName);
            Assert.AreEqual("MiddleName", demographics.MiddleName);
            Assert.AreEqual("NGPersonID", demographics.PersonId);
            Assert.AreEqual("PersonNumber", demographics.PersonNumber);
            Assert.AreEqual("sex", demographics.Sex);
            Assert.AreEqual("1234567890", demographics.SSN);
        }

        /// <summary>
        /// Same fixture shape as the single-id test, with a second external identifier added for
        /// the patient.
        /// </summary>
        [Test]
        public void Test_Demographics_Extraction_With_Multiple_External_Ids()
        {
            XElement testXElement = IRemXDocumentHelper.CreateIRemWithMultipleExternalIdsForPatient();
            Test_IREM_Obeys_Schema(testXElement.ToString());

            Demographics demographics = new IRemReader(testXElement.ToString()).Demographics;
            Assert.AreEqual("PhoneNumber", demographics.ContactInfo.Home.Number);
            Assert.AreEqual("19550614", demographics.DOB);
            // The original id stays first, and the extra one, suffixed "_0", comes second, so the
            // reader must keep the document order of the identifiers.
            Assert.AreEqual("ExternalId", demographics.PersonExternalIds[0].ExternalId);
            Assert.AreEqual("externalSystemId", demographics.PersonExternalIds[0].ExternalSystemId);
            Assert.AreEqual("ExternalId_0", demographics.PersonExternalIds[1].ExternalId);
            Assert.AreEqual("externalSystemId_0", demographics.PersonExternalIds[1].ExternalSystemId);
            Assert.AreEqual("FirstName", demographics.FirstName);
            Assert.AreEqual("LastName", demographics.LastName);
            Assert.AreEqual("MiddleName", demographics.MiddleName);
            Assert.AreEqual("NGPersonID", demographics.PersonId);
            Assert.AreEqual("PersonNumber", demographics.PersonNumber);
            Assert.AreEqual("sex", demographics.Sex);
            Assert.AreEqual("1234567890", demographics.SSN);
        }

        #endregion Demographics Tests

        #region Encounters Tests

        /// <summary>
        /// The encounter id passed to the helper must come back unchanged as the Id of the only
        /// encounter.
        /// </summary>
        [Test]
        public void Test_Encounters_Extraction()
        {
            XElement testXElement = IRemXDocumentHelper.CreateIRemWithEncounterID("EncounterCharlie");
            Test_IREM_Obeys_Schema(testXElement.ToString());

            Encounters encounters = new IRemReader(testXElement.ToString()).Encounters;
            // Exactly one encounter is expected, so the reader must not add empty or duplicate
            // entries.
            Assert.AreEqual(1, encounters.Count);
            Assert.AreEqual("EncounterCharlie", encounters[0].Id);
            // The admit date comes from the helper's fixture and, like DOB, is compared as an
            // unparsed string.
            Assert.AreEqual("19951202", encounters[0].AdmitDate);
        }

        #endregion Encounters Tests

        #region "Allergies Extraction"

        /// <summary>
        /// Checks a three-item allergy list field by field, including the position index each item
        /// gets.
        /// </summary>
        [Test]
        public void Test_Allergy_Extraction()
        {
            XElement testXElement = IRemXDocumentHelper.CreateAllergyIRem();
            Test_IREM_Obeys_Schema(testXElement.ToString());

            Allergies reader = (new IRemReader(testXElement.ToString())).Allergies;
            // The count is checked first so that a short list fails clearly instead of throwing on
            // reader[2].
            Assert.AreEqual(3, reader.Count);
            Assert.AreEqual("Code1", reader[0].Code);
            Assert.AreEqual("Desc1", reader[0].Desc);
            Assert.AreEqual("ExtCode1", reader[0].ExternalCode);
            Assert.AreEqual("ExtTypeId1", reader[0].ExternalTypeId);
            // For allergies, Index is a string that holds the zero-based position, running "0",
            // "1", "2" in list order.
            Assert.AreEqual("0", reader[0].Index);
            Assert.AreEqual("TypeDesc1", reader[0].TypeDescription);
            Assert.AreEqual("TypeID1", reader[0].TypeId);

            Assert.AreEqual("Code2", reader[1].Code);
            Assert.AreEqual("Desc2", reader[1].Desc);
            Assert.AreEqual("ExtCode2", reader[1].ExternalCode);
            Assert.AreEqual("ExtTypeId2", reader[1].ExternalTypeId);
            Assert.AreEqual("1", reader[1].Index);
            Assert.AreEqual("TypeDesc2", reader[1].TypeDescription);
            Assert.AreEqual("TypeID2", reader[1].TypeId);

            Assert.AreEqual("Code3", reader[2].Code);
            Assert.AreEqual("Desc3", reader[2].Desc);
            Assert.AreEqual("ExtCode3", reader[2].ExternalCode);
            Assert.AreEqual("ExtTypeId3", reader[2].ExternalTypeId);
            Assert.AreEqual("2", reader[2].Index);
            Assert.AreEqual("TypeDesc3", reader[2].TypeDescription);
            Assert.AreEqual("TypeID3", reader[2].TypeId);
        }

        #endregion

        #region "Medications Extraction"

        /// <summary>
        /// Checks a medication list of three items, including drug name, quantity, NDC id, unit and
        /// sig text.
        /// </summary>
        [Test]
        public void Test_Medication_Extraction()
        {
            XElement testXElement = IRemXDocumentHelper.CreateMedicationIRem();
            Test_IREM_Obeys_Schema(testXElement.ToString());

            Medications reader = (new IRemReader(testXElement.ToString())).Medications;
            // Three medications are expected from CreateMedicationIRem.
            Assert.AreEqual(3, reader.Count);
            Assert.AreEqual("Name1", reader[0].DrugName);
            Assert.AreEqual("Quantity1", reader[0].Quantity);
            // As with allergies, the medication Index is the zero-based position held as a string.
            Assert.AreEqual("0", reader[0].Index);
            Assert.AreEqual("Id1", reader[0].NdcID);
            // The Unit property is expected to hold the fixture's unit id value, "UnitId1".
            Assert.AreEqual("UnitId1", reader[0].Unit);
            Assert.AreEqual("SigText1", reader[0].SigText);

            Assert.AreEqual("Name2", reader[1].DrugName);
            Assert.AreEqual("Quantity2", reader[1].Quantity);
            Assert.AreEqual("1", reader[1].Index);
            Assert.AreEqual("Id2", reader[1].NdcID);
            Assert.AreEqual("UnitId2", reader[1].Unit);
            Assert.AreEqual("SigText2", reader[1].SigText);

            Assert.AreEqual("Name1", reader[0].DrugName);
            Assert.AreEqual("Quantity1", reader[0].Quantity);
            Assert.AreEqual("0", reader[0].Index);
            Assert.AreEqual("Id1", reader[0].NdcID);
            Assert.AreEqual("UnitId1", reader[0].Unit);
            Assert.AreEqual("SigText1", reader[0].SigText);
        }

        #endregion

        #region Immunization Tests

        /// <summary>
        /// Checks amount, code text and units code for each of three immunizations, in order.
        /// </summary>
        [Test]
        public void Test_Immunization_Extraction()
        {
            XElement testXElement = IRemXDocumentHelper.CreateImmunizationIRem();
            Test_IREM_Obeys_Schema(testXElement.ToString());

            Immunizations reader = (new IRemReader(testXElement.ToString())).Immunizations;
            // The position of each immunization in the list must match the order of the fixture,
            // since values are checked by index 0 to 2.
            Assert.AreEqual(3, reader.Count);
            Assert.AreEqual("Amount1", reader[0].Amount);
            Assert.AreEqual("CodeText1", reader[0].CodeText);
            Assert.AreEqual("UnitsCode1", reader[0].UnitsCode);

            Assert.AreEqual("Amount2", reader[1].Amount);
            Assert.AreEqual("CodeText2", reader[1].CodeText);
            Assert.AreEqual("UnitsCode2", reader[1].UnitsCode);

            Assert.AreEqual("Amount3", reader[2].Amount);
            Assert.AreEqual("CodeText3", reader[2].CodeText);
            Assert.AreEqual("UnitsCode3", reader[2].UnitsCode);
        }

        #endregion Immunization Tests

        #region Documents Tests

        /// <summary>
        /// Checks three documents, including nested category lists of different lengths, base64
        /// content and content type.
        /// </summary>
        [Test]
        public void Test_Document_Extraction()
        {
            XElement testXElement = IRemXDocumentHelper.CreateDocumentIRem();
            Test_IREM_Obeys_Schema(testXElement.ToString());

            Documents reader = (new IRemReader(testXElement.ToString())).Documents;
            Assert.AreEqual(3, reader.Count);
            // The first document carries three categories and the other two carry one each, so
            // categories must stay grouped under their own document.
            Assert.AreEqual(3, reader[0].Categories.Count);
            // Every category has the Id "Id", so OriginalValue is what tells them apart.
            Assert.AreEqual("Id", reader[0].Categories[0].Id);
            Assert.AreEqual("Category1", reader[0].Categories[0].OriginalValue);
            Assert.AreEqual("Id", reader[0].Categories[1].Id);
            Assert.AreEqual("Category2", reader[0].Categories[1].OriginalValue);
            Assert.AreEqual("Id", reader[0].Categories[2].Id);
            Assert.AreEqual("Category3", reader[0].Categories[2].OriginalValue);

            // Document Content is held base64-encoded, so it is decoded to ASCII before being
            // compared with the plain text of the fixture.
            Assert.AreEqual("ThisIsContent1", EncodingHelper.GetAsciiStringFromBase64String(reader[0].Content));
            // Content types "ASC", "DOC" and "BMP" are read per document as plain strings.
            Assert.AreEqual("ASC", reader[0].ContentType);
            Assert.AreEqual("Description1", reader[0].Description);
            // Unlike allergies and medications, a document's Index is an integer, still
            // zero-based.
            Assert.AreEqual(0, reader[0].Index);
            Assert.AreEqual("Source1", reader[0].Source);

            Assert.AreEqual(1, reader[1].Categories.Count);
            Assert.AreEqual("Id", reader[1].Categories[0].Id);
            Assert.AreEqual("Category4", reader[1].Categories[0].OriginalValue);

            Assert.AreEqual("ThisIsContent2", EncodingHelper.GetAsciiStringFromBase64String(reader[1].Content));
            Assert.AreEqual("DOC", reader[1].ContentType);
            Assert.AreEqual("Description2", reader[1].Description);
            Assert.AreEqual(1, reader[1].Index);
            Assert.AreEqual("Source2", reader[1].Source);

            Assert.AreEqual(1, reader[2].Categories.Count);
            Assert.AreEqual("Id", reader[2].Categories[0].Id);
            Assert.AreEqual("Category5", reader[2].Categories[0].OriginalValue);

            Assert.AreEqual("ThisIsContent3", EncodingHelper.GetAsciiStringFromBase64String(reader[2].Content));
            Assert.AreEqual("BMP", reader[2].ContentType);
            Assert.AreEqual("Description3", reader[2].Description);
            Assert.AreEqual(2, reader[2].Index);
            Assert.AreEqual("Source3", reader[2].Source);
        }

        #endregion Documents Tests

        #region HIE Documents Tests

        /// <summary>
        /// HIE documents are read through their own property, not through Documents.
        /// </summary>
        [Test]
        public void Test_HIE_Document_Extraction()
        {
            XElement testXElement = IRemXDocumentHelper.CreateHIEDocumentIRem();
            Test_IREM_Obeys_Schema(testXElement.ToString());

            // HieDocuments returns the same Documents collection type as standard documents; two
            // items are expected.
            Documents reader = (new IRemReader(testXElement.ToString())).HieDocuments;
            Assert.AreEqual(2, reader.Count);
            // Each HIE document's content, once decoded from base64, is an XML fragment, so markup
            // must survive the round trip byte for byte.
            Assert.AreEqual("<elem>HieContent1</elem>", EncodingHelper.GetAsciiStringFromBase64String(reader[0].Content));
            Assert.AreEqual(0, reader[0].Index);
            Assert.AreEqual("<elem>HieContent2</elem>", EncodingHelper.GetAsciiStringFromBase64String(reader[1].Content));
            // Indexes are zero-based integers, as with standard documents.
            Assert.AreEqual(1, reader[1].Index);
        }

        #endregion HIE Documents Tests
        #endregion Test Methods
    }
}
