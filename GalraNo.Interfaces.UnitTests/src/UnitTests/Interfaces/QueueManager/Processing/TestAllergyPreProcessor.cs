/*
 * Tests AllergyPreProcessor, which takes an allergy message row and rewrites its ModifiedIREM XML.
 * The repository mock supplies base-ingredient lists for each medication allergy code and type. An
 * IREM with an empty allergies node, or one with no repository lookups stubbed, must come back as
 * the identical string, and stubbed medication allergies must turn into allergy nodes whose fields
 * match the mocked Allergy objects in list order. SetUp builds a ready sut from fresh mocks before
 * each test, GetAllergyMessageRow wraps IREM text in a message row, and
 * AssertAllergyXMLEqualsAllergyObject compares one allergy node with one Allergy, field by field.
 */
using System;
using System.Collections.Generic;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Controller;
using GalraNo.Interfaces.QueueManager.Processing;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Processing
{
    [TestFixture]
    public class TestAllergyPreProcessor
    {
        /// <summary>
        /// Rebuilt in SetUp for each test; the two null-argument tests overwrite it with a
        /// construction that is expected to throw.
        /// </summary>
        private AllergyPreProcessor sut;
        private IAllergyRepository allergyRepository;
        private ICoreLogger logger;

        [SetUp]
        public void SetUp()
        {
            // GenerateMock creates Rhino Mocks dynamic mocks, so a repository call without a
            // matching expectation returns the default value instead of failing.
            allergyRepository = MockRepository.GenerateMock<IAllergyRepository>();
            logger = MockRepository.GenerateMock<ICoreLogger>();
            sut = new AllergyPreProcessor(
                allergyRepository,
                logger);
        }

        /// <summary>
        /// Passes only if the constructor throws ArgumentNullException; the logger mock is valid,
        /// so the null repository alone must trigger it.
        /// </summary>
        [Test, ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Repository_Throws_Exception()
        {
            sut = new AllergyPreProcessor(
                null,
                logger);
        }

        /// <summary>
        /// Same check for a null logger with a valid repository mock.
        /// </summary>
        [Test, ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Logger_Throws_Exception()
        {
            sut = new AllergyPreProcessor(allergyRepository,
                                              null);
        }

        /// <summary>
        /// The input IREM has an allergies element with no children, and ModifiedIREM must equal
        /// the input text exactly. Because this is a string comparison, even a whitespace change
        /// from re-serializing would fail it.
        /// </summary>
        [Test]
        public void Test_Pre_Process_Message_When_No_Allergies_Exist()
        {
            //--------------Arrange-------------------
            XElement modifiedIrem =
                IRemXDocumentHelper.CreateAllergyIRemWithEmptyAllergyNode();

            IMessageRow message =
                GetAllergyMessageRow(modifiedIrem.ToString());

            //--------------Act-----------------------
            sut.PreProcessMessage(message);

            //--------------Assert--------------------
            Assert.AreEqual(modifiedIrem.ToString(),
                            message.ModifiedIREM);
        }

        /// <summary>
        /// No repository expectation is set here, so any base-ingredient lookup would get null from
        /// the dynamic mock. The assertion requires ModifiedIREM to come back character for
        /// character as the input text.
        /// </summary>
        [Test]
        public void Test_Pre_Process_Message_When_No_Medication_Exists()
        {
            //--------------Arrange-------------------
            XElement modifiedIrem =
                IRemXDocumentHelper.CreateAllergyIRem();

            IMessageRow message =
                GetAllergyMessageRow(modifiedIrem.ToString());
            //--------------Act-----------------------
            sut.PreProcessMessage(message);

            //--------------Assert--------------------
            Assert.AreEqual(modifiedIrem.ToString(),
                            message.ModifiedIREM);
        }

        /// <summary>
        /// One lookup is stubbed: code "7333" with type "2" returns the five-entry list from
        /// GetAllergyList1. After processing, allergy nodes 1 through 5 must match those five
        /// entries in the same order. Only the first five nodes are checked, so extra nodes after
        /// them would not fail the test.
        /// </summary>
        [Test]
        public void Test_Pre_Process_Message_When_List_Contains_One_Medication()
        {
            //--------------Arrange-------------------
            List<Allergy> baseIngredientList1 =
                GetAllergyList1();
            // Arguments are matched by value, so the pre-processor must pass exactly these two
            // strings for the stub to return the list; any other arguments get null from the
            // dynamic mock.
            allergyRepository.Expect(a =>
                                     a.GetBaseIngredientsForMedicationAllergyIDandType("7333",
                                                                                       "2"))
                .Return(baseIngredientList1);

            XElement modifiedIrem =
                IRemXDocumentHelper.CreateAllergyIRemWithOneAllergy();

            IMessageRow message =
                GetAllergyMessageRow(modifiedIrem.ToString());
            //--------------Act-----------------------
            sut.PreProcessMessage(message);

            //--------------Assert--------------------
            XDocument actualIremXDocument =
                IRemXDocumentHelper.CreateIRemXDocument(message.ModifiedIREM);

            // XPath positions are 1-based, so allergy[1] is the first allergy child.
            // XPathSelectElement returns the first match in document order, or null if there is
            // none, and a null node would make the assertion helper throw NullReferenceException.
            XElement actualAllergyNode1 =
                actualIremXDocument.XPathSelectElement("//iREM/encounters/encounter/allergies/allergy[1]");
            XElement actualAllergyNode2 =
                actualIremXDocument.XPathSelectElement("//iREM/encounters/encounter/allergies/allergy[2]");
            XElement actualAllergyNode3 =
                actualIremXDocument.XPathSelectElement("//iREM/encounters/encounter/allergies/allergy[3]");
            XElement actualAllergyNode4 =
                actualIremXDocument.XPathSelectElement("//iREM/encounters/encounter/allergies/allergy[4]");
            XElement actualAllergyNode5 =
                actualIremXDocument.XPathSelectElement("//iREM/encounters/encounter/allergies/allergy[5]");

            // Each node is paired with the list entry at the same position: zero-based on the list
            // side, one-based on the XPath side.
            AssertAllergyXMLEqualsAllergyObject(actualAllergyNode1,
                                                baseIngredientList1[0]);
            AssertAllergyXMLEqualsAllergyObject(actualAllergyNode2,
                                                 baseIngredientList1[1]);
            AssertAllergyXMLEqualsAllergyObject(actualAllergyNode3,
                                                 baseIngredientList1[2]);
            AssertAllergyXMLEqualsAllergyObject(actualAllergyNode4,
                                                 baseIngredientList1[3]);
            AssertAllergyXMLEqualsAllergyObject(actualAllergyNode5,
                                                 baseIngredientList1[4]);
        }

        /// <summary>
        /// Two lookups are stubbed: "7333"/"2" gives five ingredients and "10007"/"2" gives two.
        /// Seven allergy nodes are expected, with the five "7333" ingredients written before the
        /// two "10007" ones.
        /// </summary>
        [Test]
        public void Test_Pre_Process_Message_When_List_Contains_Multiple_Medications()
        {
            //--------------Arrange-------------------
            List<Allergy> baseIngredientList1 =
                GetAllergyList1();
            List<Allergy> baseIngredientList2 =
                GetAllergyList2();
            allergyRepository.Expect(a =>
                                     a.GetBaseIngredientsForMedicationAllergyIDandType("7333",
                                                                                       "2"))
                .Return(baseIngredientList1);

            allergyRepository.Expect(a =>
                                     a.GetBaseIngredientsForMedicationAllergyIDandType("10007",
                                                                                       "2"))
                .Return(baseIngredientList2);

            XElement modifiedIrem =
                IRemXDocumentHelper.CreateAllergyIRemWithMedications();

            IMessageRow message =
                GetAllergyMessageRow(modifiedIrem.ToString());
            //--------------Act-----------------------
            sut.PreProcessMessage(message);

            //--------------Assert--------------------
            XDocument actualIremXDocument =
                IRemXDocumentHelper.CreateIRemXDocument(message.ModifiedIREM);

            XElement actualAllergyNode1 =
                actualIremXDocument.XPathSelectElement("//iREM/encounters/encounter/allergies/allergy[1]");
            XElement actualAllergyNode2 =
                actualIremXDocument.XPathSelectElement("//iREM/encounters/encounter/allergies/allergy[2]");
            XElement actualAllergyNode3 =
                actualIremXDocument.XPathSelectElement("//iREM/encounters/encounter/allergies/allergy[3]");
            XElement actualAllergyNode4 =
                actualIremXDocument.XPathSelectElement("//iREM/encounters/encounter/allergies/allergy[4]");
            XElement actualAllergyNode5 =
                actualIremXDocument.XPathSelectElement("//iREM/encounters/encounter/allergies/allergy[5]");
            XElement actualAllergyNode6 =
                actualIremXDocument.XPathSelectElement("//iREM/encounters/encounter/allergies/allergy[6]");
            XElement actualAllergyNode7 =
                actualIremXDocument.XPathSelectElement("//iREM/encounters/encounter/allergies/allergy[7]");

            AssertAllergyXMLEqualsAllergyObject(actualAllergyNode1,
                                                baseIngredientList1[0]);
            AssertAllergyXMLEqualsAllergyObject(actualAllergyNode2,
                                                 baseIngredientList1[1]);
            AssertAllergyXMLEqualsAllergyObject(actualAllergyNode3,
                                                 baseIngredientList1[2]);
            AssertAllergyXMLEqualsAllergyObject(actualAllergyNode4,
                                                 baseIngredientList1[3]);
            AssertAllergyXMLEqualsAllergyObject(actualAllergyNode5,
                                                 baseIngredientList1[4]);
            // Nodes 6 and 7 begin where the first list ends and take the two "10007" entries in
            // order.
            AssertAllergyXMLEqualsAllergyObject(actualAllergyNode6,
                                                 baseIngredientList2[0]);
            AssertAllergyXMLEqualsAllergyObject(actualAllergyNode7,
                                                 baseIngredientList2[1]);
        }

        /// <summary>
        /// Compares six child elements of an allergy node with the matching Allergy properties as
        /// strings. Index is not compared, so a node's position is checked only through the XPath
        /// index the caller used. Element returns null for a missing child, so an absent element
        /// throws instead of producing an assertion message.
        /// </summary>
        private void AssertAllergyXMLEqualsAllergyObject(
            XElement allergyNode,
            Allergy allergyObject)
        {
            Assert.AreEqual(allergyNode.Element("extCode").Value,
                            allergyObject.ExternalCode);
            Assert.AreEqual(allergyNode.Element("extTypeID").Value,
                            allergyObject.ExternalTypeId);
            Assert.AreEqual(allergyNode.Element("code").Value,
                            allergyObject.Code);
            Assert.AreEqual(allergyNode.Element("typeID").Value,
                            allergyObject.TypeId);
            Assert.AreEqual(allergyNode.Element("desc").Value,
                            allergyObject.Desc);
            Assert.AreEqual(allergyNode.Element("typeDescription").Value,
                            allergyObject.TypeDescription);
        }

        /// <summary>
        /// Builds a row typed with the enum name of Purpose.SendAllergy and carrying the given text
        /// as ModifiedIREM; OriginalIREM keeps whatever MessageRowTestHelper sets by default.
        /// </summary>
        private IMessageRow GetAllergyMessageRow(string irem)
        {
            return new MessageRowTestHelper()
            {
                Type = Purpose.SendAllergy.ToString(),
                ModifiedIREM = irem
            };
        }

        /// <summary>
        /// These five base ingredients are returned for the "7333"/"2" lookup. They share
        /// ExternalCode, ExternalTypeId, Desc, TypeDescription and TypeId and differ only in Code
        /// and Index, so Code is the compared field that tells the expected nodes apart.
        /// </summary>
        private List<Allergy> GetAllergyList1()
        {
            // The Desc text is kept with its literal "&amp;". Serializing it escapes the ampersand
            // again, and reading Value gives back this exact string, so the comparison holds.
            List<Allergy> baseIngredientsForMedicationAllergyIDandType = new List<Allergy>()
            {
                      new  Allergy{   ExternalCode = "ExtCode1",
                            Code = "1065",
                            Desc = "A &amp; D Zinc Oxide Cream",
                            ExternalTypeId = "ExtTypeId1",
                            Index = "0",
                            TypeDescription = "Base Ingredient",
                            TypeId = "1"},
                      new  Allergy{   ExternalCode = "ExtCode1",
                            Code = "1915",
                            Desc = "A &amp; D Zinc Oxide Cream",
                            ExternalTypeId = "ExtTypeId1",
                            Index = "1",
                            TypeDescription = "Base Ingredient",
                            TypeId = "1"},
                       new  Allergy{   ExternalCode = "ExtCode1",
                            Code = "1922",
                            Desc = "A &amp; D Zinc Oxide Cream",
                            ExternalTypeId = "ExtTypeId1",
                            Index = "2",
                            TypeDescription = "Base Ingredient",
                            TypeId = "1"},
                       new  Allergy{   ExternalCode = "ExtCode1",
                            Code = "2441",
                            Desc = "A &amp; D Zinc Oxide Cream",
                            ExternalTypeId = "ExtTypeId1",
                            Index = "3",
                            TypeDescription = "Base Ingredient",
                            TypeId = "1"},
                       new  Allergy{   ExternalCode = "ExtCode1",
                            Code = "9601",
                            Desc = "A &amp; D Zinc Oxide Cream",
                            ExternalTypeId = "ExtTypeId1",
                            Index = "4",
                            TypeDescription = "Base Ingredient",
                            TypeId = "1"},
			};
            return baseIngredientsForMedicationAllergyIDandType;
        }

        /// <summary>
        /// These two base ingredients are returned for the "10007"/"2" lookup in the
        /// multiple-medication test. Their ExternalCode and Desc differ from list 1, so a node from
        /// one list cannot pass as a node of the other.
        /// </summary>
        private List<Allergy> GetAllergyList2()
        {
            List<Allergy> expectedComplexIngredients = new List<Allergy>
		               { 
							new Allergy
							{
                            
                            ExternalCode = "ExtCode2",
		                    Code = "2147",
		                    Desc = "EarSol-HC",
		                    ExternalTypeId = "ExtTypeId2",
		                    Index = "0",
		                    TypeDescription = "Base Ingredient",
		                    TypeId = "1"
							},
		                       new Allergy
							{
		                    ExternalCode = "ExtCode2",
		                    Code = "7404",
		                    Desc = "EarSol-HC",
		                    ExternalTypeId = "ExtTypeId2",
		                    Index = "1",
		                    TypeDescription = "Base Ingredient",
		                    TypeId = "1"
							}
						};
            return expectedComplexIngredients;
        }
    }
}
