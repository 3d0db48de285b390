/*
 * Exercises MessageHelper, which reads a document passed as a string and returns menu item
 * summaries for labs, medications, allergies, lab providers and lab tests. Each test builds a
 * fixture with IRemXDocumentHelper and passes its ToString form to one extractor. It then checks
 * the caption, Id and ClinicalMenuItemType of each returned item in order. The cross-checks show
 * each extractor picks out only its own kind of entry and returns an empty list when the document
 * holds none. Ids are zero-based positions rendered as strings.
 */
using GalraNo.Interfaces.QueueManager.Contracts.UI.Menu;
using GalraNo.Interfaces.QueueManager.Core;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Core
{
    [TestFixture]
    public class TestMessageHelper
    {
        [Test]
        public void Test_Get_Lab_Menu_Item_Summaries()
        {
            // This fixture holds three lab orders and no medications or allergies, so the other
            // two extractors must return empty lists.
            var document = IRemXDocumentHelper.CreateIRemWithMultipleLabs();

            var list = MessageHelper.GetLabMenuItemSummaries(document.ToString());
            Assert.AreEqual(MessageHelper.GetAllergyMenuItemSummaries(document.ToString()).Count, 0);
            Assert.AreEqual(MessageHelper.GetMedicationMenuItemSummaries(document.ToString()).Count, 0);
            // Items come back in document order, and Id is the zero-based index, so the third
            // order has Id "2" and caption "Lab Order 3".
            Assert.AreEqual(list.Count, 3);
            Assert.AreEqual(list[0].Caption, "Lab Order 1");
            Assert.AreEqual(list[0].Id, "0");
            Assert.AreEqual(list[0].Type, ClinicalMenuItemType.Lab);
            Assert.AreEqual(list[1].Caption, "Lab Order 2");
            Assert.AreEqual(list[1].Id, "1");
            Assert.AreEqual(list[1].Type, ClinicalMenuItemType.Lab);
            Assert.AreEqual(list[2].Caption, "Lab Order 3");
            Assert.AreEqual(list[2].Id, "2");
            Assert.AreEqual(list[2].Type, ClinicalMenuItemType.Lab);
        }

        [Test]
        public void Test_Get_Medication_Menu_Item_Summaries()
        {
            // The medication fixture mirrors the lab one: three medications, no labs or allergies,
            // and the same "0" to "2" Id sequence.
            var document = IRemXDocumentHelper.CreateMedicationIRem();

            var list = MessageHelper.GetMedicationMenuItemSummaries(document.ToString());
            Assert.AreEqual(MessageHelper.GetAllergyMenuItemSummaries(document.ToString()).Count, 0);
            Assert.AreEqual(MessageHelper.GetLabMenuItemSummaries(document.ToString()).Count, 0);
            Assert.AreEqual(list.Count, 3);
            Assert.AreEqual(list[0].Caption, "Medication 1");
            Assert.AreEqual(list[0].Id, "0");
            Assert.AreEqual(list[0].Type, ClinicalMenuItemType.Medication);
            Assert.AreEqual(list[1].Caption, "Medication 2");
            Assert.AreEqual(list[1].Id, "1");
            Assert.AreEqual(list[1].Type, ClinicalMenuItemType.Medication);
            Assert.AreEqual(list[2].Caption, "Medication 3");
            Assert.AreEqual(list[2].Id, "2");
            Assert.AreEqual(list[2].Type, ClinicalMenuItemType.Medication);
        }

        [Test]
        public void Test_Get_Allergy_Menu_Item_Summaries()
        {
            var document = IRemXDocumentHelper.CreateAllergyIRem();

            var list = MessageHelper.GetAllergyMenuItemSummaries(document.ToString());
            Assert.AreEqual(MessageHelper.GetMedicationMenuItemSummaries(document.ToString()).Count, 0);
            Assert.AreEqual(MessageHelper.GetLabMenuItemSummaries(document.ToString()).Count, 0);
            Assert.AreEqual(list.Count, 3);
            // Allergy captions join three values with " , " (a space on each side of the comma),
            // so Desc1, Code1 and TypeDesc1 become "Desc1 , Code1 , TypeDesc1".
            Assert.AreEqual(list[0].Caption, "Desc1 , Code1 , TypeDesc1");
            Assert.AreEqual(list[0].Id, "0");
            Assert.AreEqual(list[0].Type, ClinicalMenuItemType.Allergy);
            Assert.AreEqual(list[1].Caption, "Desc2 , Code2 , TypeDesc2");
            Assert.AreEqual(list[1].Id, "1");
            Assert.AreEqual(list[1].Type, ClinicalMenuItemType.Allergy);
            Assert.AreEqual(list[2].Caption, "Desc3 , Code3 , TypeDesc3");
            Assert.AreEqual(list[2].Id, "2");
            Assert.AreEqual(list[2].Type, ClinicalMenuItemType.Allergy);
        }

        [Test]
        public void Test_GetLabProviderMenuItemSummaries()
        {
            var iRem = IRemXDocumentHelper.CreateIRemWithMultipleLabs().ToString();

            // This uses the same three-lab document as the lab test, so each caption is the lab
            // order caption followed by " / Provider", and the Ids line up with the lab summaries.
            var list = MessageHelper.GetLabProviderMenuItemSummaries(iRem);
            Assert.AreEqual(list.Count, 3);
            Assert.AreEqual(list[0].Caption, "Lab Order 1 / Provider");
            Assert.AreEqual(list[0].Id, "0");
            Assert.AreEqual(list[0].Type, ClinicalMenuItemType.LabProvider);
            Assert.AreEqual(list[1].Caption, "Lab Order 2 / Provider");
            Assert.AreEqual(list[1].Id, "1");
            Assert.AreEqual(list[1].Type, ClinicalMenuItemType.LabProvider);
            Assert.AreEqual(list[2].Caption, "Lab Order 3 / Provider");
            Assert.AreEqual(list[2].Id, "2");
            Assert.AreEqual(list[2].Type, ClinicalMenuItemType.LabProvider);
        }

        [Test]
        public void Test_GetLabTestMenuItemSummaries()
        {
            // This fixture has two orders with two tests each, and the result flattens them order
            // by order into four items.
            var iRem = IRemXDocumentHelper.CreateMultipleLabsWithPanelsWithTestId().ToString();

            var list = MessageHelper.GetLabTestMenuItemSummaries(iRem);
            Assert.AreEqual(list.Count, 4);
            // Id is the order's index and Id2 is the test's index within that order, restarting at
            // zero for each order. ClinicalId carries the order number shared by that order's
            // tests, so list[2] is order 1, test 0, OrderNumber2.
            Assert.AreEqual(list[0].Caption, "Lab Order 1 / Lab Test 1");
            Assert.AreEqual(list[0].ClinicalId, "OrderNumber1");
            Assert.AreEqual(list[0].Id, "0");
            Assert.AreEqual(list[0].Id2, "0");
            Assert.AreEqual(list[0].Type, ClinicalMenuItemType.LabTest);
            Assert.AreEqual(list[1].Caption, "Lab Order 1 / Lab Test 2");
            Assert.AreEqual(list[1].ClinicalId, "OrderNumber1");
            Assert.AreEqual(list[1].Id, "0");
            Assert.AreEqual(list[1].Id2, "1");
            Assert.AreEqual(list[1].Type, ClinicalMenuItemType.LabTest);
            Assert.AreEqual(list[2].Caption, "Lab Order 2 / Lab Test 1");
            Assert.AreEqual(list[2].ClinicalId, "OrderNumber2");
            Assert.AreEqual(list[2].Id, "1");
            Assert.AreEqual(list[2].Id2, "0");
            Assert.AreEqual(list[2].Type, ClinicalMenuItemType.LabTest);
            Assert.AreEqual(list[3].Caption, "Lab Order 2 / Lab Test 2");
            Assert.AreEqual(list[3].ClinicalId, "OrderNumber2");
            Assert.AreEqual(list[3].Id, "1");
            Assert.AreEqual(list[3].Id2, "1");
            Assert.AreEqual(list[3].Type, ClinicalMenuItemType.LabTest);
        }
    }
}
