/*
 * Exercises IRemEditor, which is built from iREM XML text, offers edit and lookup methods, and
 * returns the edited text through its IRemXml property. Most tests follow one order. They build a
 * fixture with IRemXDocumentHelper, check it against iREM.xsd, and construct an editor on the
 * fixture's string form. Then they make one call, read IRemXml, validate that text again, reparse
 * it with CreateIRemXDocument and assert values by XPath. Fixtures are XElements rooted at iREM
 * and are queried with relative paths, while reparsed output is an XDocument and is queried from
 * //iREM.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Core.Logging;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.IREM.Edit;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.IREM.Edit
{
    /// <summary>
    /// Every test builds its own fixture and its own editor, so the tests share no state and can
    /// run in any order or in parallel without affecting one another.
    /// </summary>
    [TestFixture]
    public class TestIRemEditor
    {
        /// <summary>
        /// Constructing an editor and reading IRemXml without any edit must give back the input
        /// text character for character.
        /// </summary>
        [Test]
        public void Test_Preserve_Whitespace()
        {
            // The element holds a single space and nothing else. The exact-string comparison below
            // fails if that space is dropped, if the element is written as a self-closing tag, if
            // indentation or line breaks are added, or if an XML declaration is put in front. No
            // schema check runs here; only the text round trip is tested.
            string xml = "<iREM><MyNode> </MyNode></iREM>";
            IRemEditor editor = CreateEditor(xml);

            Assert.AreEqual(xml, editor.IRemXml);
        }

        /// <summary>
        /// The editor takes a string index that counts from zero, so index "1" targets the second
        /// allergy element. XPath positions count from one, which is why the assertions read
        /// allergy[2] in both the fixture and the output.
        /// </summary>
        [Test]
        public void Test_Change_Allergy()
        {
            XElement doc = IRemXDocumentHelper.CreateAllergyIRem();
            Test_IREM_Obeys_Schema(doc.ToString());
            // All six properties are set, but the assertions show that only Code, TypeId, Desc and
            // TypeDescription must reach the XML. The changed node's extCode and extTypeID must
            // still equal the fixture's original values, not ExtCodeA and ExtTypeA.
            Allergy allergy = new Allergy {Code = "CodeA", Desc = "DescA", ExternalCode = "ExtCodeA", ExternalTypeId = "ExtTypeA", TypeDescription = "TypeDescA", TypeId = "TypeIDA"};
            IRemEditor editor = CreateEditor(doc.ToString());
            editor.ChangeAllergy("1", allergy);

            string newText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newText);
            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newText);
            // The output is reparsed as an XDocument, so the path has to start at //iREM to reach
            // the root element.
            XElement changedElement = newDoc.XPathSelectElement("//iREM/encounters/encounter/allergies/allergy[2]");
            // The fixture is the iREM element itself, so this relative path starts from the root
            // and finds the same node as the absolute path used on the output.
            XElement originalElement = doc.XPathSelectElement("encounters/encounter/allergies/allergy[2]");

            Assert.AreEqual(originalElement.Element("extCode").Value, changedElement.Element("extCode").Value);
            Assert.AreEqual(originalElement.Element("extTypeID").Value, changedElement.Element("extTypeID").Value);
            Assert.AreEqual(allergy.Code, changedElement.Element("code").Value);
            Assert.AreEqual(allergy.TypeId, changedElement.Element("typeID").Value);
            Assert.AreEqual(allergy.Desc, changedElement.Element("desc").Value);
            Assert.AreEqual(allergy.TypeDescription, changedElement.Element("typeDescription").Value);
        }

        /// <summary>
        /// This is the single-allergy edit at index "0", run on a fixture whose first allergy node
        /// is incomplete. The test reads code, typeID, desc and typeDescription from the changed
        /// node. The edit must therefore leave all four present, because Element(...) returns null
        /// for a missing child and reading .Value on null throws.
        /// </summary>
        [Test]
        public void Test_Change_Allergy_With_Incomplete_Allergy_Node()
        {
            XElement doc = IRemXDocumentHelper.CreateAllergyIRemWithEmptyAllergyNode();
            Test_IREM_Obeys_Schema(doc.ToString());
            Allergy allergy = new Allergy { Code = "CodeA", Desc = "DescA", ExternalCode = "ExtCodeA", ExternalTypeId = "ExtTypeA", TypeDescription = "TypeDescA", TypeId = "TypeIDA" };
            IRemEditor editor = CreateEditor(doc.ToString());
            editor.ChangeAllergy("0", allergy);

            string newText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newText);
            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newText);
            XElement changedElement = newDoc.XPathSelectElement("//iREM/encounters/encounter/allergies/allergy[1]");
            XElement originalElement = doc.XPathSelectElement("encounters/encounter/allergies/allergy[1]");

            // These values come from the fixture's node, so the fixture must contain extCode and
            // extTypeID even though it is called incomplete. The edit must keep both unchanged.
            Assert.AreEqual(originalElement.Element("extCode").Value, changedElement.Element("extCode").Value);
            Assert.AreEqual(originalElement.Element("extTypeID").Value, changedElement.Element("extTypeID").Value);
            Assert.AreEqual(allergy.Code, changedElement.Element("code").Value);
            Assert.AreEqual(allergy.TypeId, changedElement.Element("typeID").Value);
            Assert.AreEqual(allergy.Desc, changedElement.Element("desc").Value);
            Assert.AreEqual(allergy.TypeDescription, changedElement.Element("typeDescription").Value);
        }

        /// <summary>
        /// This uses the list overload at index "0" on the incomplete-node fixture. The first new
        /// allergy is expected at allergy[1] and the second at allergy[2]. Only allergy[1] is
        /// compared against the original external code and type. allergy[2] is checked only for
        /// code, typeID, desc and typeDescription.
        /// </summary>
        [Test]
        public void Test_Change_Allergies_With_Incomplete_Allergy_Node()
        {
            XElement doc = IRemXDocumentHelper.CreateAllergyIRemWithEmptyAllergyNode();
            Test_IREM_Obeys_Schema(doc.ToString());
            // Each entry has its own Index ("0" and "1") and its own external values. The
            // assertions never read ExternalCode or ExternalTypeId back from these objects, so
            // only the four descriptive fields are tied to them.
            List<Allergy> newAllergies = new List<Allergy>
                                             {
                                             new Allergy { ExternalCode = "ExtCode2", Code = "2147", Desc = "EarSol-HC", ExternalTypeId = "ExtTypeId2", Index = "0", TypeDescription = "Base Ingredient", TypeId = "1"},
                                             new Allergy { ExternalCode = "ExtCode2", Code = "7404", Desc = "EarSol-HC", ExternalTypeId = "ExtTypeId2", Index = "1", TypeDescription = "Base Ingredient", TypeId = "1"}
                                             };
            IRemEditor editor = CreateEditor(doc.ToString());
            editor.ChangeAllergy("0", newAllergies);

            string newText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newText);
            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newText);

            XElement changedElement = newDoc.XPathSelectElement("//iREM/encounters/encounter/allergies/allergy[1]");
            XElement changedElement2 = newDoc.XPathSelectElement("//iREM/encounters/encounter/allergies/allergy[2]");
            XElement originalElement = doc.XPathSelectElement("encounters/encounter/allergies/allergy[1]");

            Assert.AreEqual(originalElement.Element("extCode").Value, changedElement.Element("extCode").Value);
            Assert.AreEqual(originalElement.Element("extTypeID").Value, changedElement.Element("extTypeID").Value);
            Assert.AreEqual(newAllergies[0].Code, changedElement.Element("code").Value);
            Assert.AreEqual(newAllergies[0].TypeId, changedElement.Element("typeID").Value);
            Assert.AreEqual(newAllergies[0].Desc, changedElement.Element("desc").Value);
            Assert.AreEqual(newAllergies[0].TypeDescription, changedElement.Element("typeDescription").Value);

            Assert.AreEqual(newAllergies[1].Code, changedElement2.Element("code").Value);
            Assert.AreEqual(newAllergies[1].TypeId, changedElement2.Element("typeID").Value);
            Assert.AreEqual(newAllergies[1].Desc, changedElement2.Element("desc").Value);
            Assert.AreEqual(newAllergies[1].TypeDescription, changedElement2.Element("typeDescription").Value);

        }

        /// <summary>
        /// The fixture from CreateAllergyIRemWithNoAllergyNode is edited with the list overload,
        /// and the output text must equal the input text. The call therefore has to leave the
        /// document unchanged when no allergy element exists to edit. Trim only ignores whitespace
        /// at the very start and end, so everything between must match exactly.
        /// </summary>
        [Test]
        public void Test_Change_Allergies_With_Empty_Allergy_Node()
        {
            XElement doc = IRemXDocumentHelper.CreateAllergyIRemWithNoAllergyNode();
            Test_IREM_Obeys_Schema(doc.ToString());
            List<Allergy> newAllergies = new List<Allergy>
                                             {
                                             new Allergy { ExternalCode = "ExtCode2", Code = "2147", Desc = "EarSol-HC", ExternalTypeId = "ExtTypeId2", Index = "0", TypeDescription = "Base Ingredient", TypeId = "1"},
                                             new Allergy { ExternalCode = "ExtCode2", Code = "7404", Desc = "EarSol-HC", ExternalTypeId = "ExtTypeId2", Index = "1", TypeDescription = "Base Ingredient", TypeId = "1"}
                                             };
            IRemEditor editor = CreateEditor(doc.ToString());
            editor.ChangeAllergy("0", newAllergies);

            string newText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newText);
            // Both sides are strings here rather than parsed trees, so reordered attributes or
            // changed indentation inside the document would also fail this check.
            Assert.AreEqual(newText.Trim(), doc.ToString().Trim());
        }

        /// <summary>
        /// This uses the list overload at index "1" on the standard allergy fixture. The assertions
        /// expect the two new allergies at positions 3 and 4, not at position 2. Both must carry
        /// the extCode and extTypeID of the original second allergy, the one at index "1".
        /// </summary>
        [Test]
        public void Test_Change_Allergies()
        {
            XElement doc = IRemXDocumentHelper.CreateAllergyIRem();
            Test_IREM_Obeys_Schema(doc.ToString());
            List<Allergy> newAllergies = new List<Allergy>
                                             {
                                             new Allergy { ExternalCode = "ExtCode2", Code = "2147", Desc = "EarSol-HC", ExternalTypeId = "ExtTypeId2", Index = "0", TypeDescription = "Base Ingredient", TypeId = "1"},
                                             new Allergy { ExternalCode = "ExtCode2", Code = "7404", Desc = "EarSol-HC", ExternalTypeId = "ExtTypeId2", Index = "1", TypeDescription = "Base Ingredient", TypeId = "1"}
                                             };
            IRemEditor editor = CreateEditor(doc.ToString());
            editor.ChangeAllergy("1", newAllergies);

            string newText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newText);
            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newText);

            // Worked case: index "1" names the original allergy[2], and the two list entries are
            // looked for at allergy[3] and allergy[4] in the output.
            XElement changedElement = newDoc.XPathSelectElement("//iREM/encounters/encounter/allergies/allergy[3]");
            XElement originalElement = doc.XPathSelectElement("encounters/encounter/allergies/allergy[2]");
            XElement changedElement2 = newDoc.XPathSelectElement("//iREM/encounters/encounter/allergies/allergy[4]");

            Assert.AreEqual(originalElement.Element("extCode").Value, changedElement.Element("extCode").Value);
            Assert.AreEqual(originalElement.Element("extTypeID").Value, changedElement.Element("extTypeID").Value);
            // The second new allergy is also compared with the original second allergy, so both
            // added elements take their external code and type from the allergy at the given
            // index.
            Assert.AreEqual(originalElement.Element("extCode").Value, changedElement2.Element("extCode").Value);
            Assert.AreEqual(originalElement.Element("extTypeID").Value, changedElement2.Element("extTypeID").Value);

            Assert.AreEqual(newAllergies[0].Code, changedElement.Element("code").Value);
            Assert.AreEqual(newAllergies[0].TypeId, changedElement.Element("typeID").Value);
            Assert.AreEqual(newAllergies[0].Desc, changedElement.Element("desc").Value);
            Assert.AreEqual(newAllergies[0].TypeDescription, changedElement.Element("typeDescription").Value);

            Assert.AreEqual(newAllergies[1].Code, changedElement2.Element("code").Value);
            Assert.AreEqual(newAllergies[1].TypeId, changedElement2.Element("typeID").Value);
            Assert.AreEqual(newAllergies[1].Desc, changedElement2.Element("desc").Value);
            Assert.AreEqual(newAllergies[1].TypeDescription, changedElement2.Element("typeDescription").Value);

        }
        

        /// <summary>
        /// ChangeCategories is given two categories, with an empty string as each constructor's
        /// second argument. The test then checks that the first two category values read back as
        /// CategoryA and CategoryB.
        /// </summary>
        [Test]
        public void Test_Change_Categories()
        {
            XElement doc = IRemXDocumentHelper.CreateDocumentIRem();
            Test_IREM_Obeys_Schema(doc.ToString());
            IRemEditor editor = CreateEditor(doc.ToString());

            editor.ChangeCategories(new List<Category>
                                    {
                                        new Category("CategoryA", string.Empty),
                                        new Category("CategoryB", string.Empty)
                                    });

            string newText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newText);
            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newText);
            // XPathSelectElement returns the first match in document order, so category[1] and
            // category[2] come from the first categories list that has them.
            string testValue1 = newDoc.XPathSelectElement("//iREM/encounters/encounter/documents/document/categories/category[1]").Value;
            string testValue2 = newDoc.XPathSelectElement("//iREM/encounters/encounter/documents/document/categories/category[2]").Value;
            // This counts every category under every document in the fixture, not only those in
            // the first list.
            int categoryCount = newDoc.XPathSelectElements("//iREM/encounters/encounter/documents/document/categories/category").Count();

            Assert.AreEqual(testValue1, "CategoryA");
            Assert.AreEqual(testValue2, "CategoryB");
            // The expected 6 depends on how many documents and categories CreateDocumentIRem
            // builds, not only on the two passed in. Changing that helper means revisiting this
            // number.
            Assert.AreEqual(categoryCount, 6);

        }

        /// <summary>
        /// ChangeEncounterID takes the current ID first and the replacement second. The fixture is
        /// built with "55", so the encounter whose ID is "55" must come back with "100".
        /// </summary>
        [Test]
        public void Test_Change_Encounter_ID()
        {
            XElement doc = IRemXDocumentHelper.CreateIRemWithEncounterID("55");
            Test_IREM_Obeys_Schema(doc.ToString());
            IRemEditor editor = CreateEditor(doc.ToString());

            editor.ChangeEncounterID("55", "100");

            string newIRemText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newIRemText);
            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newIRemText);
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/id").Value, "100");
        }

        /// <summary>
        /// The fixture has an empty labs node. After the call, the first encounter id in document
        /// order must read "100"; only that one node is checked.
        /// </summary>
        [Test]
        public void Test_ChangeEncounterIDForFreeEncounterNodesInLabResult()
        {
            XElement doc = IRemXDocumentHelper.CreateLabOrderIRemWithEmptyLabsNode();
            Test_IREM_Obeys_Schema(doc.ToString());
            IRemEditor editor = CreateEditor(doc.ToString());

            editor.ChangeEncounterIDForFreeEncounterNodesInLabResult("100");

            string newIRemText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newIRemText);
            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newIRemText);

            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/id").Value, "100");
        }


        /// <summary>
        /// The enterprise id sits in the header rather than in an encounter. The fixture's "001"
        /// must be replaced by "202", and the result must still pass the schema.
        /// </summary>
        [Test]
        public void Test_Change_Enterprise()
        {
            XElement doc = IRemXDocumentHelper.CreateIRemWithEnterprise("001");
            Test_IREM_Obeys_Schema(doc.ToString());
            IRemEditor editor = CreateEditor(doc.ToString());

            editor.ChangeEnterprise("202");

            string newIRemText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newIRemText);
            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newIRemText);
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/header/enterprise/id").Value, "202");

        }

        /// <summary>
        /// The fixture helper takes the id first and the name second ("9", "Bob"). The assertions
        /// show ExternalSystem takes the name first and the id second: "Ed" lands in name and "77"
        /// in id. The two argument orders are opposite, so swapping them by habit silently swaps
        /// the values.
        /// </summary>
        [Test]
        public void Test_Change_External_System()
        {
            XElement doc = IRemXDocumentHelper.CreateIRemWithExternalSystem("9", "Bob");
            Test_IREM_Obeys_Schema(doc.ToString());
            IRemEditor editor = CreateEditor(doc.ToString());

            editor.ChangeExternalSystem(new ExternalSystem("Ed", "77"));

            string newIRemText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newIRemText);
            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newIRemText);
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/header/externalSystem/id").Value, "77");
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/header/externalSystem/name").Value, "Ed");
        }

        /// <summary>
        /// The fixture has no orderNumber element, so the editor must create one on lab order 0.
        /// Reading .Value on a missing element would throw a NullReferenceException and fail the
        /// test.
        /// </summary>
        [Test]
        public void Test_Change_Lab_Order_Number_Adds_Order_Number()
        {
            XElement doc = IRemXDocumentHelper.CreateLabOrderIRemWithNoOrderNumber();
            Test_IREM_Obeys_Schema(doc.ToString());
            IRemEditor editor = CreateEditor(doc.ToString());

            editor.ChangeLabOrderNumber(0, "NewOrderNumber");

            string newIRemText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newIRemText);

            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newIRemText);
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/labs/labOrder/orderNumber").Value, "NewOrderNumber");
        }

        /// <summary>
        /// This is the same call on a fixture that already has an orderNumber, so here the editor
        /// must overwrite the existing value instead of adding an element.
        /// </summary>
        [Test]
        public void Test_Change_Lab_Order_Number_Changes_Order_Number()
        {
            XElement doc = IRemXDocumentHelper.CreateLabOrderIRem();
            Test_IREM_Obeys_Schema(doc.ToString());
            IRemEditor editor = CreateEditor(doc.ToString());

            editor.ChangeLabOrderNumber(0, "NewOrderNumber");

            string newIRemText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newIRemText);

            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newIRemText);
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/labs/labOrder/orderNumber").Value, "NewOrderNumber");
        }

        /// <summary>
        /// The provider's ProviderId must land in the lab order's orderingProvider id, and the
        /// three names must land under its name element.
        /// </summary>
        [Test]
        public void Test_Change_Lab_Provider()
        {
            XElement doc = IRemXDocumentHelper.CreateLabOrderIRem();
            Test_IREM_Obeys_Schema(doc.ToString());
            IRemEditor editor = CreateEditor(doc.ToString());

            string newFirstName="Bob";
            string newLastName = "Roberts";
            string newMiddleName = "Robbie";
            string newProviderId = "NewId";

            // Setting LabIndex to 0 is what makes IsLabProvider true, as the assert below shows;
            // an index of zero counts as set.
            Provider newProvider = new Provider { FirstName = newFirstName,LastName = newLastName,MiddleName = newMiddleName,ProviderId = newProviderId,LabIndex = 0};
            // This guards the precondition. If IsLabProvider's rule changes, the test fails here
            // instead of failing later in the XML assertions.
            Assert.IsTrue(newProvider.IsLabProvider);
            editor.ChangeLabProvider(newProvider);

            string newIRemText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newIRemText);

            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newIRemText);
            XElement newlabOrderingProvider = newDoc.XPathSelectElement("//iREM/encounters/encounter/labs/labOrder/orderingProvider");

            Assert.AreEqual(newProviderId, newlabOrderingProvider.Element("id").Value);
            Assert.AreEqual(newFirstName, newlabOrderingProvider.Element("name").Element("firstName").Value);
            Assert.AreEqual(newMiddleName, newlabOrderingProvider.Element("name").Element("middleName").Value);
            Assert.AreEqual(newLastName, newlabOrderingProvider.Element("name").Element("lastName").Value);

        }

        /// <summary>
        /// The provider has no LabIndex, so IsLabProvider is false, and ChangeLabProvider must
        /// leave the ordering provider as it was. The original id is captured from the fixture
        /// before any edit so it can be compared with the result.
        /// </summary>
        [Test]
        public void Test_ChangeLabProvider_Does_Not_Change_To_NonLabProvider()
        {
            string doc = IRemXDocumentHelper.CreateLabOrderIRem().ToString();
            Test_IREM_Obeys_Schema(doc);

            XDocument docxml = IRemXDocumentHelper.CreateIRemXDocument(doc);
            XElement actualProvider = docxml.XPathSelectElement("//iREM/encounters/encounter/labs/labOrder/orderingProvider");
            string actualId = actualProvider.Element("id").Value;

            string newFirstName = "Larry";
            string newLastName = "Fine";
            string newProviderId = "NewId";

            Provider newProvider = new Provider { FirstName = newFirstName, LastName = newLastName, ProviderId = newProviderId};
            Assert.IsFalse(newProvider.IsLabProvider);

            IRemEditor editor = CreateEditor(doc);
            editor.ChangeLabProvider(newProvider);
            // The same variable is reused: it held the fixture text and now holds the edited text.
            doc = editor.IRemXml;

            Test_IREM_Obeys_Schema(doc);
            XDocument newIRemText = IRemXDocumentHelper.CreateIRemXDocument(doc);

            XElement newlabOrderingProvider = newIRemText.XPathSelectElement("//iREM/encounters/encounter/labs/labOrder/orderingProvider");
            string newId = newlabOrderingProvider.Element("id").Value;

            // The id must still equal the fixture's value.
            Assert.AreEqual(actualId, newId);
            // This second check matters in one case. If the fixture's id already happened to be
            // "NewId", the first assertion would pass even though the editor had written the new
            // provider. This one would then fail.
            Assert.AreNotEqual(newProviderId, newId);
           
        }

        /// <summary>
        /// Both index arguments are 0. The assertions show that the third argument goes into the
        /// panel's galraNoTestId/orderedTestId and the fourth into galraNoTestId/id.
        /// </summary>
        [Test]
        public void Test_Change_Lab_NgTestId()
        {
            string doc = IRemXDocumentHelper.CreateLabOrderIRemWithLabTestId().ToString();
            Test_IREM_Obeys_Schema(doc);

            IRemEditor editor = CreateEditor(doc);
            editor.ChangeLabPanelNgTestId(0, 0, "NewOrderedTestId", "NewNum");
            string newIRemText = editor.IRemXml;

            Test_IREM_Obeys_Schema(newIRemText);
            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newIRemText);
            XElement newNgTestIdElement = newDoc.XPathSelectElement("//iREM/encounters/encounter/labs/labOrder/panels/panel/galraNoTestId");

            Assert.AreEqual("NewOrderedTestId", newNgTestIdElement.Element("orderedTestId").Value);
            Assert.AreEqual("NewNum", newNgTestIdElement.Element("id").Value);
  
        }

        /// <summary>
        /// The encounter-ID fixture is reused only because it is a valid document with an
        /// encounter. ChangeLocation takes just a location id, with no encounter selector, and the
        /// first encounter's location/id must read NewLocationId.
        /// </summary>
        [Test]
        public void Test_Change_Location()
        {
            XElement doc = IRemXDocumentHelper.CreateIRemWithEncounterID("EncounterID1");
            Test_IREM_Obeys_Schema(doc.ToString());
            IRemEditor editor = CreateEditor(doc.ToString());

            editor.ChangeLocation("NewLocationId");

            string newIRemText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newIRemText);
            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newIRemText);
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/location/id").Value, "NewLocationId");
        }

        /// <summary>
        /// Index 1 targets the second medication, which is medication[2] in XPath. The first and
        /// third medications must keep their fixture values "Id1" and "Name3", showing that only
        /// one medication is touched. The assertions map NdcID to ndcID, DrugName to drugName and
        /// Unit to unitsID.
        /// </summary>
        [Test]
        public void Test_Change_Medication()
        {
            XElement doc = IRemXDocumentHelper.CreateMedicationIRem();
            Test_IREM_Obeys_Schema(doc.ToString());
            IRemEditor editor = CreateEditor(doc.ToString());

            editor.ChangeMedication(1, new Medication { DrugName = "NewDrugName", NdcID = "NewDrugId", Unit = "NewUnit" });

            string newIRemText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newIRemText);
            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newIRemText);

            XElement firstMedication = newDoc.XPathSelectElement("//iREM/encounters/encounter/medications/medication[1]");
            XElement secondMedication = newDoc.XPathSelectElement("//iREM/encounters/encounter/medications/medication[2]");
            XElement thirdMedication = newDoc.XPathSelectElement("//iREM/encounters/encounter/medications/medication[3]");

            Assert.AreEqual(firstMedication.Element("ndcID").Value, "Id1");
            Assert.AreEqual(thirdMedication.Element("drugName").Value, "Name3");
            Assert.AreEqual(secondMedication.Element("ndcID").Value, "NewDrugId");
            Assert.AreEqual(secondMedication.Element("drugName").Value, "NewDrugName");
            Assert.AreEqual(secondMedication.Element("unitsID").Value, "NewUnit");
        }

        /// <summary>
        /// The assertions give the field mapping. DOB is written as the same text ("19801202" stays
        /// "19801202") and Sex as "Male". SSN, PersonNumber and PersonId go under ids as ssn,
        /// personNumber and ngPersonID. The three names go under name.
        /// </summary>
        [Test]
        public void Test_Change_Person()
        {
            XElement doc = IRemXDocumentHelper.CreateIRemWithPatient();
            Test_IREM_Obeys_Schema(doc.ToString());
            IRemEditor editor = CreateEditor(doc.ToString());

            editor.ChangePerson(new Demographics { DOB = "19801202", FirstName = "Billy", MiddleName = "Bob", LastName = "Fizzlebeef", Sex = "Male", SSN = "9999999999", PersonNumber = "55", PersonId = "444"});

            string newIRemText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newIRemText);
            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newIRemText);

            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/demographics/patientInfo/dob").Value, "19801202");
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/demographics/patientInfo/sex").Value, "Male");
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/demographics/patientInfo/ids/ssn").Value, "9999999999");
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/demographics/patientInfo/ids/personNumber").Value, "55");
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/demographics/patientInfo/ids/ngPersonID").Value, "444");
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/demographics/patientInfo/name/lastName").Value, "Fizzlebeef");
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/demographics/patientInfo/name/firstName").Value, "Billy");
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/demographics/patientInfo/name/middleName").Value, "Bob");
        }

        /// <summary>
        /// The new practice id must appear on a practice whose active attribute is 'Y'.
        /// XPathSelectElement returns the first such practice, so only that one is checked.
        /// </summary>
        [Test]
        public void Test_Change_Practice()
        {
            XElement doc = IRemXDocumentHelper.CreateIRemWithPractice("050");
            Test_IREM_Obeys_Schema(doc.ToString());
            IRemEditor editor = CreateEditor(doc.ToString());

            editor.ChangePractice("111");

            string newIRemText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newIRemText);
            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newIRemText);
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/header/practices/practice[@active ='Y']/id").Value, "111");
        }

        /// <summary>
        /// On a fixture that has an encounter provider, ChangeProvider must write the id and the
        /// first, middle and last names under encounters/encounter/provider.
        /// </summary>
        [Test]
        public void Test_Change_Provider()
        {
            XElement doc = IRemXDocumentHelper.CreateIRemWithProvider();
            Test_IREM_Obeys_Schema(doc.ToString());
            IRemEditor editor = CreateEditor(doc.ToString());

            editor.ChangeProvider(new Provider{FirstName = "Big", MiddleName = "McLarge", LastName = "Huge", ProviderId = "91"});

            string newIRemText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newIRemText);
            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newIRemText);

            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/provider/id").Value, "91");
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/provider/name/firstName").Value, "Big");
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/provider/name/middleName").Value, "McLarge");
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/provider/name/lastName").Value, "Huge");
        }

        /// <summary>
        /// This is the same ChangeProvider call on the HIE fixture. Here the values are expected
        /// under workflow/providers/provider instead of the encounter provider, so where the method
        /// writes depends on the content of the document it edits.
        /// </summary>
        [Test]
        public void Test_Change_Provider_For_HIEDocument()
        {
            XElement doc = IRemXDocumentHelper.CreateIRemWithHieProvider();
            Test_IREM_Obeys_Schema(doc.ToString());
            IRemEditor editor = CreateEditor(doc.ToString());

            editor.ChangeProvider(new Provider { FirstName = "Big", MiddleName = "McLarge", LastName = "Huge", ProviderId = "91" });

            string newIRemText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newIRemText);
            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newIRemText);
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/workflow/providers/provider/id").Value, "91");
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/workflow/providers/provider/name/firstName").Value, "Big");
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/workflow/providers/provider/name/middleName").Value, "McLarge");
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/workflow/providers/provider/name/lastName").Value, "Huge");
        }

        /// <summary>
        /// The fixture has three lab orders, and each orderNumber must read as empty afterwards.
        /// The elements must still exist, since .Value on a removed element would throw. Clearing
        /// therefore empties the value and does not delete the node.
        /// </summary>
        [Test]
        public void Test_Clear_All_Lab_Order_Numbers()
        {
            XElement doc = IRemXDocumentHelper.CreateIRemWithMultipleLabs();
            Test_IREM_Obeys_Schema(doc.ToString());
            IRemEditor editor = CreateEditor(doc.ToString());

            editor.ClearAllLabOrderNumbers();

            string newIRemText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newIRemText);
            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newIRemText);

            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/labs/labOrder[1]/orderNumber").Value, string.Empty);
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/labs/labOrder[2]/orderNumber").Value, string.Empty);
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/labs/labOrder[3]/orderNumber").Value, string.Empty);
        }

        /// <summary>
        /// This is the placer-order counterpart. Each of the three placerOrderNum elements must
        /// remain, with an empty value.
        /// </summary>
        [Test]
        public void Test_Clear_All_Lab_Placer_Order_Numbers()
        {
            XElement doc = IRemXDocumentHelper.CreateIRemWithMultipleLabs();
            Test_IREM_Obeys_Schema(doc.ToString());
            IRemEditor editor = CreateEditor(doc.ToString());

            editor.ClearAllLabPlacerOrderNumbers();

            string newIRemText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newIRemText);
            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newIRemText);

            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/labs/labOrder[1]/placerOrderNum").Value, string.Empty);
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/labs/labOrder[2]/placerOrderNum").Value, string.Empty);
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/labs/labOrder[3]/placerOrderNum").Value, string.Empty);
        }

        /// <summary>
        /// Clearing lab order 0 is expected to use two different empty forms. orderedTestId becomes
        /// the string form of Guid.Empty, while id becomes an empty string.
        /// </summary>
        [Test]
        public void Test_ClearLabOrderGalraNoTestIds()
        {
            XElement doc = IRemXDocumentHelper.CreateLabOrderIRemWithLabTestId();
            Test_IREM_Obeys_Schema(doc.ToString());
            IRemEditor editor = CreateEditor(doc.ToString());
            
            editor.ClearLabOrderGalraNoTestIds(0);

            string newIRemText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newIRemText);
            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newIRemText);
            XElement ngtestId = newDoc.XPathSelectElement("//iREM/encounters/encounter/labs/labOrder/panels/panel/galraNoTestId");
            // Guid.ToString() with no format argument gives the hyphenated form, so the editor
            // must write exactly that format for the values to compare equal.
            Guid emptyGuid = Guid.Empty;

            Assert.AreEqual(emptyGuid.ToString(), ngtestId.Element("orderedTestId").Value);
            Assert.AreEqual(string.Empty, ngtestId.Element("id").Value);
        }

        /// <summary>
        /// The fixture has several lab orders with test-id panels. Every galraNoTestId under every
        /// panel of every order must come back in the same cleared form as the single-order case.
        /// </summary>
        [Test]
        public void Test_ClearAllLabOrderGalraNoTestIds()
        {
            XElement doc = IRemXDocumentHelper.CreateMultipleLabsWithPanelsWithTestId();
            Test_IREM_Obeys_Schema(doc.ToString());
            IRemEditor editor = CreateEditor(doc.ToString());

            editor.ClearAllLabOrderGalraNoTestIds();

            string newIRemText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newIRemText);
            var compareGuid = Guid.Empty.ToString();
            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newIRemText);
            IEnumerable<XElement> ngtestIds = newDoc.XPathSelectElements("//iREM/encounters/encounter/labs/labOrder/panels/panel/galraNoTestId");
            
            foreach (XElement ngtestId in ngtestIds)
            {
                Assert.AreEqual(compareGuid, ngtestId.Element("orderedTestId").Value);
                Assert.AreEqual(string.Empty, ngtestId.Element("id").Value);    
            }            
        }

        /// <summary>
        /// GetMessageType must return the header's purpose text. This test reads only, so the
        /// skeleton fixture is not schema-checked.
        /// </summary>
        [Test]
        public void Test_Get_Message_Type()
        {
            XElement doc = IRemXDocumentHelper.CreateSkeletonIRem();
            IRemEditor editor = CreateEditor(doc.ToString());

            // This checks first that the fixture's purpose is not empty, so the equality below
            // cannot pass just because both sides are empty strings.
            Assert.AreNotEqual(doc.Element("header").Element("purpose").Value, string.Empty);
            Assert.AreEqual(editor.GetMessageType(), doc.Element("header").Element("purpose").Value);
        }

        /// <summary>
        /// Index 1 targets the second lab order, labOrder[2] in XPath. Orders 1 and 3 must keep
        /// their fixture values PlacerOrderNumber1 and PlacerOrderNumber3.
        /// </summary>
        [Test]
        public void Test_Change_Placer_Order_Number_Changes_Placer_Order_Number()
        {
            XElement doc = IRemXDocumentHelper.CreateIRemWithMultipleLabs();
            Test_IREM_Obeys_Schema(doc.ToString());
            IRemEditor editor = CreateEditor(doc.ToString());

            editor.ChangeLabPlacerOrderNumber(1, "NewPlacerOrderNumber");

            string newIRemText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newIRemText);

            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newIRemText);
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/labs/labOrder[1]/placerOrderNum").Value, "PlacerOrderNumber1");
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/labs/labOrder[3]/placerOrderNum").Value, "PlacerOrderNumber3");
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/labs/labOrder[2]/placerOrderNum").Value, "NewPlacerOrderNumber");
        }

        /// <summary>
        /// The lab orders here have no placerOrderNum at all. Orders 1 and 3 must still lack the
        /// element, so the editor adds it only on the targeted order, index 1, which is
        /// labOrder[2].
        /// </summary>
        [Test]
        public void Test_Change_Placer_Order_Number_Adds_Placer_Order_Number()
        {
            XElement doc = IRemXDocumentHelper.CreateIRemWithMultipleEmptyLabs();
            Test_IREM_Obeys_Schema(doc.ToString());
            IRemEditor editor = CreateEditor(doc.ToString());

            editor.ChangeLabPlacerOrderNumber(1, "NewPlacerOrderNumber");

            string newIRemText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newIRemText);

            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newIRemText);
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/labs/labOrder[1]/placerOrderNum"), null);
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/labs/labOrder[3]/placerOrderNum"), null);
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/labs/labOrder[2]/placerOrderNum").Value, "NewPlacerOrderNumber");
        }

        /// <summary>
        /// Looking up the lab order whose order number is "OrderNumber1" must return the id of its
        /// encounter, "200" as built by the fixture. The output is validated even though the call
        /// only reads, so a lookup that altered the document into an invalid one would still be
        /// caught.
        /// </summary>
        [Test]
        public void Test_GetEncounterIdForLabOrder()
        {
            XElement doc = IRemXDocumentHelper.CreateIRemWithEncounterIDAndLab("200");
            Test_IREM_Obeys_Schema(doc.ToString());
            IRemEditor editor = CreateEditor(doc.ToString());

            string encounterId = editor.GetEncounterIdForLabOrder("OrderNumber1");
            string newIRemText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newIRemText);
            Assert.AreEqual("200", encounterId);
            
        }

        /// <summary>
        /// This is the first of three ChangeEncounterProviderIfBlank cases. The encounter fixture
        /// has no provider id node, and the method must then write the full provider: id and the
        /// first, middle and last names.
        /// </summary>
        [Test]
        public void Test_Change_Provider_If_Blank_Changes_Provider_When_Provider_Id_Node_DNE()
        {
            XElement doc = IRemXDocumentHelper.CreateIRemWithEncounterID("1234");
            Test_IREM_Obeys_Schema(doc.ToString());
            IRemEditor editor = CreateEditor(doc.ToString());

            editor.ChangeEncounterProviderIfBlank(new Provider { FirstName = "Bob", MiddleName = "Elvis", LastName = "Cornerstain", ProviderId = "77" });

            string newIRemText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newIRemText);
            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newIRemText);

            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/provider/id").Value, "77");
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/provider/name/firstName").Value, "Bob");
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/provider/name/middleName").Value, "Elvis");
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/provider/name/lastName").Value, "Cornerstain");
        }

        /// <summary>
        /// In the second case the provider id node exists but is empty, which must count as blank
        /// and be replaced with the new provider.
        /// </summary>
        [Test]
        public void Test_Change_Provider_If_Blank_Changes_Provider_When_Provider_Id_Node_Exists_But_Is_Blank()
        {
            XElement doc = IRemXDocumentHelper.CreateIRemWithProvider();
            // The id is emptied before validation, so the modified fixture itself is confirmed to
            // satisfy the schema before the editor touches it.
            doc.XPathSelectElement("encounters/encounter/provider/id").Value = string.Empty;
            Test_IREM_Obeys_Schema(doc.ToString());
            IRemEditor editor = CreateEditor(doc.ToString());

            editor.ChangeEncounterProviderIfBlank(new Provider { FirstName = "Ed", MiddleName = "William", LastName = "Wallace", ProviderId = "82" });

            string newIRemText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newIRemText);
            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newIRemText);

            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/provider/id").Value, "82");
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/provider/name/firstName").Value, "Ed");
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/provider/name/middleName").Value, "William");
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/provider/name/lastName").Value, "Wallace");
        }

        /// <summary>
        /// In the third case the provider id is already set, and nothing may change. The expected
        /// Id1, FirstName1, MiddleName1 and LastName1 are the values CreateIRemWithProvider puts in
        /// the fixture, not values from the Provider passed in.
        /// </summary>
        [Test]
        public void Test_Change_Provider_If_Blank_Does_Not_Change_Provider_When_Provider_Id_Is_Not_Blank()
        {
            XElement doc = IRemXDocumentHelper.CreateIRemWithProvider();
            Test_IREM_Obeys_Schema(doc.ToString());
            IRemEditor editor = CreateEditor(doc.ToString());

            editor.ChangeEncounterProviderIfBlank(new Provider { FirstName = "Ed", MiddleName = "William", LastName = "Wallace", ProviderId = "82" });

            string newIRemText = editor.IRemXml;
            Test_IREM_Obeys_Schema(newIRemText);
            XDocument newDoc = IRemXDocumentHelper.CreateIRemXDocument(newIRemText);

            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/provider/id").Value, "Id1");
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/provider/name/firstName").Value, "FirstName1");
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/provider/name/middleName").Value, "MiddleName1");
            Assert.AreEqual(newDoc.XPathSelectElement("//iREM/encounters/encounter/provider/name/lastName").Value, "LastName1");
        }

        #region private

        /// <summary>
        /// Every test builds its editor here, so a change to the constructor's parameters is made
        /// in one place. A new NullLogWriterWrapper instance is passed as the second argument.
        /// </summary>
        private IRemEditor CreateEditor(string irem)
        {
            return new IRemEditor(irem, new NullLogWriterWrapper());
        }

        /// <summary>
        /// Used both on the fixture before an edit and on IRemXml after it, so a failure shows
        /// whether the fixture or the editor's output broke the schema.
        /// </summary>
        private void Test_IREM_Obeys_Schema(string iremXml)
        {
            EZDom doc = new EZDom();
            doc.LoadXml(iremXml);
            // The schema named iREM.xsd is looked up in the assembly that defines EZiREM, found
            // through Assembly.GetAssembly, so this test assembly does not need its own copy.
            doc.Validate(XmlHelpers.GetSchema(Assembly.GetAssembly(typeof(EZiREM)), "iREM.xsd"));
        }

        #endregion
    }
}
