/*
 * Unit tests for IRemEditorBL that check which IIRemEditor calls each of its edit operations
 * makes. SetUp wraps a fresh Rhino Mocks mock of IIRemEditor in the class under test, and each
 * test calls one operation and then checks the calls the mock recorded. Some tests also check side
 * effects, such as lab order numbers being cleared, and assert that calls outside an operation's
 * scope never happen. Two tests give the mock a message type to return before they run.
 */
using System.Collections.Generic;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Contracts.IREM.Edit;
using GalraNo.Interfaces.QueueManager.IREM.Edit;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.IREM.Edit
{
    [TestFixture]
    public class TestIRemEditorBL
    {
        /// <summary>
        /// The object under test, typed as its interface so the tests only use members the contract
        /// exposes.
        /// </summary>
        private IIRemEditorBL sut;
        /// <summary>
        /// Mock collaborator that records every call made to it, so the assertions can inspect them
        /// afterwards.
        /// </summary>
        private IIRemEditor iremEditor;

        /// <summary>
        /// NUnit runs this before each test, so every test starts with a new mock and calls from
        /// one test cannot satisfy assertions in another.
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            this.iremEditor = MockRepository.GenerateMock<IIRemEditor>();
            this.sut = new IRemEditorBL(iremEditor);
        }

        [Test]
        public void Test_Change_Allergy()
        {
            var newAllergy = new Allergy();
            this.sut.ChangeAllergy("1", newAllergy);
            // The same string and the same Allergy instance must be passed through; a different
            // index or a substituted object fails the assertion.
            this.iremEditor.AssertWasCalled(x => x.ChangeAllergy("1", newAllergy));
        }

        [Test]
        public void Test_Change_Categories()
        {
            // An empty list is enough here, since the test only checks that the same list object
            // reaches the editor.
            var newCategories = new List<Category>();
            this.sut.ChangeCategories(newCategories);
            this.iremEditor.AssertWasCalled(x => x.ChangeCategories(newCategories));
        }

        [Test]
        public void Test_Change_Encounter_ID()
        {
            string newEncounterId = "newEncounterId";
            string oldEncounterId = "oldEncounterId";
            // The argument order matters: old id first, then new id, exactly as the editor
            // receives them.
            this.sut.ChangeEncounterID(oldEncounterId, newEncounterId);
            this.iremEditor.AssertWasCalled(x => x.ChangeEncounterID(oldEncounterId, newEncounterId));
        }

        [Test]
        public void Test_Change_Enterprise()
        {
            string newEnterpriseId = "newEnterpriseId";
            this.sut.ChangeEnterprise(newEnterpriseId);
            this.iremEditor.AssertWasCalled(x => x.ChangeEnterprise(newEnterpriseId));
        }

        [Test]
        public void Test_Change_External_System()
        {
            var newExternal = new ExternalSystem();
            this.sut.ChangeExternalSystem(newExternal);
            this.iremEditor.AssertWasCalled(x => x.ChangeExternalSystem(newExternal));
        }

        [Test]
        public void Test_Change_Medication()
        {
            var newMedication = new Medication();
            // The index 3 is an arbitrary value; it checks that the number passes through
            // unchanged.
            this.sut.ChangeMedication(3, newMedication);
            this.iremEditor.AssertWasCalled(x => x.ChangeMedication(3, newMedication));
        }

        [Test]
        public void Test_Change_Practice()
        {
            string newPractice = "newPractice";
            this.sut.ChangePractice(newPractice);
            this.iremEditor.AssertWasCalled(x => x.ChangePractice(newPractice));
        }

        [Test]
        public void Test_Change_Person()
        {
            var newPerson = new Demographics();
            this.sut.ChangePerson(newPerson);
            this.iremEditor.AssertWasCalled(x => x.ChangePerson(newPerson));
            // Changing the person must also clear all lab order numbers, not only replace the
            // demographics.
            this.iremEditor.AssertWasCalled(x=>x.ClearAllLabOrderNumbers());
        }

        [Test]
        public void Test_ChangePersonKeepIDs()
        {
            var demographics = new Demographics();
            this.sut.ChangePersonKeepIDs(demographics);
            // Keeping ids means name, date of birth and sex are updated one field at a time from
            // the same Demographics object.
            this.iremEditor.AssertWasCalled(r=>r.ChangePersonName(demographics));
            this.iremEditor.AssertWasCalled(r=>r.ChangePersonDOB(demographics));
            this.iremEditor.AssertWasCalled(r=>r.ChangePersonSex(demographics));
            // The full ChangePerson must not be called here, which separates this path from
            // Test_Change_Person.
            this.iremEditor.AssertWasNotCalled(r=>r.ChangePerson(demographics));
        }

        [Test]
        public void Test_Change_Person_And_Clear_Placer_Order_Numbers()
        {
            var newPerson = new Demographics();
            this.sut.ChangePersonAndClearPlacerOrderNumbers(newPerson);
            this.iremEditor.AssertWasCalled(x => x.ChangePerson(newPerson));
            this.iremEditor.AssertWasCalled(x => x.ClearAllLabOrderNumbers());
            // This variant clears placer order numbers on top of the two calls Test_Change_Person
            // also expects.
            this.iremEditor.AssertWasCalled(x => x.ClearAllLabPlacerOrderNumbers());
        }

        [Test]
        public void Test_ChangeProvider()
        {
            // Repeat.Any lets the mock return "MedicationInsert" for any number of GetMessageType
            // calls, including none.
            this.iremEditor.Expect(r => r.GetMessageType()).Repeat.Any().Return("MedicationInsert");
            var newProvider = new Provider();
            this.sut.ChangeProvider(newProvider);
            this.iremEditor.AssertWasCalled(x => x.ChangeProvider(newProvider));
            // With a medication message type, only the general provider changes; the lab provider
            // must stay untouched.
            this.iremEditor.AssertWasNotCalled(x => x.ChangeLabProvider(newProvider));
        }

        [Test]
        public void Test_ChangeLabProvider()
        {
            // The mock reports "LabResults" for any number of calls, and LabIndex is set to 0 on
            // the provider passed in.
            this.iremEditor.Expect(r => r.GetMessageType()).Repeat.Any().Return("LabResults");
            var newProvider = new Provider(){LabIndex = 0};
            this.sut.ChangeLabProvider(newProvider);
            this.iremEditor.AssertWasCalled(x => x.ChangeLabProvider(newProvider));
            // A lab provider change must also reach ChangeEncounterProviderIfBlank with the same
            // provider instance.
            this.iremEditor.AssertWasCalled(x => x.ChangeEncounterProviderIfBlank(newProvider));
            this.iremEditor.AssertWasNotCalled(x => x.ChangeProvider(newProvider));
        }
        
        [Test]
        public void ChangeLocation()
        {
            string newLocation = "newLocationId";
            this.sut.ChangeLocation(newLocation);
            this.iremEditor.AssertWasCalled(x => x.ChangeLocation(newLocation));
            // A location change must also clear every lab order number and every lab order test
            // id.
            this.iremEditor.AssertWasCalled(x => x.ClearAllLabOrderNumbers());
            this.iremEditor.AssertWasCalled(x => x.ClearAllLabOrderGalraNoTestIds());
        }

        [Test]
        public void ChangeLabOrder()
        {
            int index = 4;
            string newOrderNumber = "OrderNumber";
            string newPlacerNumber = "PlacerNumber";
            Demographics person = new Demographics();
            Provider provider = new Provider();
            string location = "LocationId";
            string encounterId = "encounterId";
            // Seven values go in together; each one must reach its own editor call, as the
            // assertions below check.
            this.sut.ChangeLabOrder(index, newOrderNumber, newPlacerNumber, person, provider, location, encounterId);
            this.iremEditor.AssertWasCalled(x => x.ChangeLabOrderNumber(index, newOrderNumber));
            this.iremEditor.AssertWasCalled(x => x.ChangeLabPlacerOrderNumber(index, newPlacerNumber));
            // No return is set up for GetEncounterIdForLabOrder on the mock, so the expected old
            // id is whatever the mock yields for the new order number, and the new encounter id
            // goes second.
            this.iremEditor.AssertWasCalled(x => x.ChangeEncounterID(iremEditor.GetEncounterIdForLabOrder(newOrderNumber),encounterId));
            this.iremEditor.AssertWasCalled(x => x.ChangeEncounterIDForFreeEncounterNodesInLabResult(encounterId));
            this.iremEditor.AssertWasCalled(x => x.ChangePerson(person));
            this.iremEditor.AssertWasCalled(x => x.ChangeProvider(provider));
            this.iremEditor.AssertWasCalled(x => x.ChangeLabProvider(provider));
            this.iremEditor.AssertWasCalled(x => x.ChangeLocation(location));
            // Only the test ids of the edited order, at index 4, are cleared, not those of all
            // orders.
            this.iremEditor.AssertWasCalled(x => x.ClearLabOrderGalraNoTestIds(index));
        }

        [Test]
        public void ChangeLabOrderNumberOnly()
        {
            string newOrderNumber = "newOrderNumber";
            this.sut.ChangeLabOrderNumberOnly(2, newOrderNumber);
            this.iremEditor.AssertWasCalled(x => x.ChangeLabOrderNumber(2, newOrderNumber));
            // Arg<T>.Is.Anything makes these checks fail on any call at all, whatever its
            // arguments, so nothing except the order number may be edited.
            this.iremEditor.AssertWasNotCalled(x=>x.ChangeLabPlacerOrderNumber(Arg<int>.Is.Anything, Arg<string>.Is.Anything));
            this.iremEditor.AssertWasNotCalled(x=>x.ChangePerson(Arg<Demographics>.Is.Anything));
            this.iremEditor.AssertWasNotCalled(x=>x.ChangeProvider(Arg<Provider>.Is.Anything));
            this.iremEditor.AssertWasNotCalled(x=>x.ChangeLabProvider(Arg<Provider>.Is.Anything));
            this.iremEditor.AssertWasNotCalled(x=>x.ChangeLocation(Arg<string>.Is.Anything));
        }

        [Test]
        public void LabAutoMatch()
        {
            Demographics person = new Demographics();
            Provider provider = new Provider();
            string location = "LocationId";
            // Auto-matching applies person, provider and location together in a single operation.
            this.sut.LabAutoMatch(person, provider, location);
            this.iremEditor.AssertWasCalled(x => x.ChangePerson(person));
            this.iremEditor.AssertWasCalled(x => x.ChangeProvider(provider));
            this.iremEditor.AssertWasCalled(x => x.ChangeLabProvider(provider));
            this.iremEditor.AssertWasCalled(x => x.ChangeLocation(location));
            // Auto-matching must not touch placer order numbers at any index.
            this.iremEditor.AssertWasNotCalled(x=>x.ChangeLabPlacerOrderNumber(Arg<int>.Is.Anything, Arg<string>.Is.Anything));
        }

        [Test]
        public void Test_ChangeLabTest()
        {
            int labOrderIdx = 0;
            int labPanelIdx = 0;
            string ngOrderedTestId = "OrderedTestId";
            string uftNum = "1";
            // Order index 0 and panel index 0 select the first panel of the first order; both ids
            // pass through unchanged.
            this.sut.ChangeLabTest(labOrderIdx, labPanelIdx,ngOrderedTestId, uftNum);
            this.iremEditor.AssertWasCalled(x => x.ChangeLabPanelNgTestId(labOrderIdx, labPanelIdx, ngOrderedTestId, uftNum));
            // Changing a panel's test id must leave order numbers, placer numbers and the lab
            // provider alone.
            this.iremEditor.AssertWasNotCalled(x=>x.ChangeLabOrderNumber(Arg<int>.Is.Anything, Arg<string>.Is.Anything));
            this.iremEditor.AssertWasNotCalled(x=>x.ChangeLabPlacerOrderNumber(Arg<int>.Is.Anything, Arg<string>.Is.Anything));
            this.iremEditor.AssertWasNotCalled(x=>x.ChangeLabProvider(Arg<Provider>.Is.Anything));
        }
    }
}
