using NUnit.Framework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Permissions
{
    [TestFixture]
    public class TestGuiPermissionsEngine
    {
        private GuiPermissionsEngine sut;
        private IUserPermissions userPermissions;
        private System.Collections.Generic.List<IMessage> selection;

        [SetUp]
        public void SetUp()
        {
            sut = new GuiPermissionsEngine();
            selection = new System.Collections.Generic.List<IMessage>();
        }

        [Test]
        public void Test_No_Permissions_And_No_Selection()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(false, false, false, false, false, false, false);
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.AutoMatchAllEnabled);
            Assert.IsFalse(menuState.AutoMatchSelectedEnabled);
            Assert.IsFalse(menuState.CommitAllEnabled);
            Assert.IsFalse(menuState.CommitSelectedEnabled);
            Assert.IsFalse(menuState.DeleteSelectedEnabled);
            Assert.IsFalse(menuState.MarkAutoGenerationEnabled);
            Assert.IsFalse(menuState.MatchAllergyEnabled);
            Assert.IsFalse(menuState.MatchCategoryEnabled);
            Assert.IsFalse(menuState.MatchExternalSystemEnabled);
            Assert.IsFalse(menuState.MatchLabOrderEnabled);
            Assert.IsFalse(menuState.MatchLocationEnabled);
            Assert.IsFalse(menuState.MatchMedicationEnabled);
            Assert.IsFalse(menuState.MatchPersonEnabled);
            Assert.IsFalse(menuState.MatchProviderEnabled);
            Assert.IsFalse(menuState.OrphanedViewEnabled);
            Assert.IsFalse(menuState.RefreshEnabled);
            Assert.IsFalse(menuState.RevertAllEnabled);
            Assert.IsFalse(menuState.RevertSelectedEnabled);
            Assert.IsFalse(menuState.OrphanRecordEnabled);

            Assert.AreEqual(0, menuState.AllergyMenuItemList.Count);
            Assert.AreEqual(0, menuState.LabOrderMenuItemList.Count);
            Assert.AreEqual(0, menuState.MedicationMenuItemList.Count);
        }

        [Test]
        public void Test_Null_Permissions()
        {
            var menuState = sut.CreateMenuState(selection, null);

            Assert.IsFalse(menuState.AutoMatchAllEnabled);
            Assert.IsFalse(menuState.AutoMatchSelectedEnabled);
            Assert.IsFalse(menuState.CommitAllEnabled);
            Assert.IsFalse(menuState.CommitSelectedEnabled);
            Assert.IsFalse(menuState.DeleteSelectedEnabled);
            Assert.IsFalse(menuState.MarkAutoGenerationEnabled);
            Assert.IsFalse(menuState.MatchAllergyEnabled);
            Assert.IsFalse(menuState.MatchCategoryEnabled);
            Assert.IsFalse(menuState.MatchExternalSystemEnabled);
            Assert.IsFalse(menuState.MatchLabOrderEnabled);
            Assert.IsFalse(menuState.MatchLocationEnabled);
            Assert.IsFalse(menuState.MatchMedicationEnabled);
            Assert.IsFalse(menuState.MatchPersonEnabled);
            Assert.IsFalse(menuState.MatchProviderEnabled);
            Assert.IsFalse(menuState.OrphanedViewEnabled);
            Assert.IsFalse(menuState.RefreshEnabled);
            Assert.IsFalse(menuState.RevertAllEnabled);
            Assert.IsFalse(menuState.RevertSelectedEnabled);
            Assert.IsFalse(menuState.OrphanRecordEnabled);

            Assert.AreEqual(0, menuState.AllergyMenuItemList.Count);
            Assert.AreEqual(0, menuState.LabOrderMenuItemList.Count);
            Assert.AreEqual(0, menuState.MedicationMenuItemList.Count);
        }

        [Test]
        public void Test_AutoMatch_All_Enabled()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(false, true, false, false, false, false, false);
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsTrue(menuState.AutoMatchAllEnabled);
        }

        [Test]
        public void Test_AutoMatch_All_Disabled()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(false, false, false, false, false, false, false);
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.AutoMatchAllEnabled);
        }

        [Test]
        public void Test_AutoMatch_Selected_Disabled_With_Empty_Selection()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.AutoMatchSelectedEnabled);
        }

        [Test]
        public void Test_AutoMatch_Selected_Disabled_Without_Update_Permission()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, false, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Medication));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.AutoMatchSelectedEnabled);
        }

        [Test]
        public void Test_AutoMatch_Selected_Disabled_With_Non_Lab_Type_Selected()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Medication));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Medication));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Category));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.AutoMatchSelectedEnabled);
        }

        [Test]
        public void Test_AutoMatch_Selected_Enabled()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Medication));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Medication));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsTrue(menuState.AutoMatchSelectedEnabled);
        }

        [Test]
        public void Test_Commit_All_Disabled_Without_Permissions()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, false, true, false, true, true, true);
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.False(menuState.CommitAllEnabled);
        }

        [Test]
        public void Test_Commit_All_Enabled_With_Update_Permissions()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(false, true, false, false, false, false, false);
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.True(menuState.CommitAllEnabled);
        }

        [Test]
        public void Test_Commit_All_Enabled_With_Delete_Permissions()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(false, false, false, true, false, false, false);
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.True(menuState.CommitAllEnabled);
        }

        [Test]
        public void Test_Commit_Selected_Disabled_With_Empty_Selection()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.False(menuState.CommitSelectedEnabled);
        }

        [Test]
        public void Test_Commit_Selected_Disabled_Without_Permissions()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, false, true, false, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(QueueEntryState.State.Committed));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.False(menuState.CommitSelectedEnabled);
        }

        [Test]
        public void Test_Commit_Selected_Disabled_Without_Modified_Selection()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(QueueEntryState.State.Original));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.False(menuState.CommitSelectedEnabled);
        }

        [Test]
        public void Test_Commit_Selected_Enabled()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(QueueEntryState.State.Original));
            selection.Add(MessageTestHelper.GetMessage(QueueEntryState.State.Original));
            selection.Add(MessageTestHelper.GetMessage(QueueEntryState.State.Modified));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.True(menuState.CommitSelectedEnabled);
        }

        [Test]
        public void Test_Delete_Selected_Disabled_With_Empty_Selection()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.False(menuState.DeleteSelectedEnabled);
        }

        [Test]
        public void Test_Delete_Selected_Disabled_Without_Permissions()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, false, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(QueueEntryState.State.Original));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.False(menuState.DeleteSelectedEnabled);
        }

        [Test]
        public void Test_Delete_Selected_Enabled()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(QueueEntryState.State.Original));
            selection.Add(MessageTestHelper.GetMessage(QueueEntryState.State.Modified));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.True(menuState.DeleteSelectedEnabled);
        }

        [Test]
        public void Test_AutoGeneration_Disabled_With_Empty_Selection()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.MarkAutoGenerationEnabled);
        }

        [Test]
        public void Test_AutoGeneration_Disabled_Without_Update_Permission()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, false, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Medication));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.MarkAutoGenerationEnabled);
        }

        [Test]
        public void Test_AutoGeneration_Disabled_With_Non_Lab_Type_Selected()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Medication));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Medication));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Category));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.MarkAutoGenerationEnabled);
        }

        [Test]
        public void Test_AutoGeneration_Enabled()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Medication));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Medication));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsTrue(menuState.MarkAutoGenerationEnabled);
        }

        [Test]
        public void Test_Match_Allergy_Disabled_Without_Update_Permission()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, false, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Allergy));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.MatchAllergyEnabled);
        }

        [Test]
        public void Test_Match_Allergy_Disabled_With_Multiple_Selection()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Allergy));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Allergy));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.MatchAllergyEnabled);
        }

        [Test]
        public void Test_Match_Allergy_Disabled_With_Non_Allergy_Selection()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.MedicationClasses));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.MatchAllergyEnabled);
        }

        [Test]
        public void Test_Match_Allergy_Enabled()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Allergy));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsTrue(menuState.MatchAllergyEnabled);
        }

        [Test]
        public void Test_Match_Category_Disabled_Without_Update_Permission()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, false, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Category));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.MatchCategoryEnabled);
        }

        [Test]
        public void Test_Match_Category_Disabled_With_Empty_Selection()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.MatchCategoryEnabled);
        }

        [Test]
        public void Test_Match_Category_Disabled_With_Non_Document_Selection()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Category));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Document));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Category));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.MatchCategoryEnabled);
        }

        [Test]
        public void Test_Match_Category_Enabled()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Category));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Category));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Category));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsTrue(menuState.MatchCategoryEnabled);
        }

        [Test]
        public void Test_Match_External_System_Disabled()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, false, true, true, true, true, true);
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.MatchExternalSystemEnabled);
        }

        [Test]
        public void Test_Match_External_System_Enabled()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsTrue(menuState.MatchExternalSystemEnabled);
        }

        [Test]
        public void Test_Match_Lab_Order_Disabled_Without_Update_Permission()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, false, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Medication));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.MatchLabOrderEnabled);
        }

        [Test]
        public void Test_Match_Lab_Order_Disabled_With_Multiple_Selection()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Medication));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Medication));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.MatchLabOrderEnabled);
        }

        [Test]
        public void Test_Match_Lab_Order_Disabled_With_Non_Lab_Selection()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Allergy));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.MatchLabOrderEnabled);
        }

        [Test]
        public void Test_Match_Lab_Order_Enabled()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Medication));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsTrue(menuState.MatchLabOrderEnabled);
        }

        [Test]
        public void Test_Match_Location_Disabled_Without_Update_Permission()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, false, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Category));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.MatchLocationEnabled);
        }

        [Test]
        public void Test_Match_Location_Disabled_With_Empty_Selection()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.MatchLocationEnabled);
        }

        [Test]
        public void Test_Match_Location_Disabled_With_Bad_Type_Selected()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Category));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Medication));
            selection.Add(MessageTestHelper.GetMessage(Purpose.MedicationRoute));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Document));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Hl7LookupTable));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Lead));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Allergy));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.MatchLocationEnabled);
        }

        [Test]
        public void Test_Match_Location_Enabled()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Category));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Medication));
            selection.Add(MessageTestHelper.GetMessage(Purpose.MedicationRoute));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Document));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Hl7LookupTable));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Lead));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Insurance));
            selection.Add(MessageTestHelper.GetMessage(Purpose.VitalSign));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsTrue(menuState.MatchLocationEnabled);
        }

        [Test]
        public void Test_Match_Medication_Disabled_Without_Update_Permission()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, false, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Document));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.MatchMedicationEnabled);
        }

        [Test]
        public void Test_Match_Medication_Disabled_With_Multiple_Selection()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Document));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Document));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.MatchMedicationEnabled);
        }

        [Test]
        public void Test_Match_Medication_Disabled_With_Non_Medication_Selection()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Allergy));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.MatchMedicationEnabled);
        }

        [Test]
        public void Test_Match_Medication_Enabled()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Document));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsTrue(menuState.MatchMedicationEnabled);
        }

        [Test]
        public void Test_Match_Person_Disabled_Without_Update_Permission()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, false, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Category));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.MatchPersonEnabled);
        }

        [Test]
        public void Test_Match_Person_Disabled_With_Empty_Selection()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.MatchPersonEnabled);
        }

        [Test]
        public void Test_Match_Person_Enabled()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Category));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Allergy));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Immunization));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Insurance));
            selection.Add(MessageTestHelper.GetMessage(Purpose.VitalSign));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsTrue(menuState.MatchPersonEnabled);
        }

        [Test]
        public void Test_Match_Provider_Disabled_Without_Update_Permission()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, false, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Category));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.MatchProviderEnabled);
        }

        [Test]
        public void Test_Match_Provider_Disabled_With_Empty_Selection()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.MatchProviderEnabled);
        }

        [Test]
        public void Test_Match_Provider_Disabled_With_Bad_Type_Selected()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Category));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Medication));
            selection.Add(MessageTestHelper.GetMessage(Purpose.MedicationRoute));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Document));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Hl7LookupTable));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Lead));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Allergy));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.MatchProviderEnabled);
        }

        [Test]
        public void Test_Match_Provider_Enabled()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(Purpose.Category));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Medication));
            selection.Add(MessageTestHelper.GetMessage(Purpose.MedicationRoute));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Document));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Hl7LookupTable));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Lead));
            selection.Add(MessageTestHelper.GetMessage(Purpose.Insurance));
            selection.Add(MessageTestHelper.GetMessage(Purpose.VitalSign));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsTrue(menuState.MatchProviderEnabled);
        }

        [Test]
        public void Test_Orphaned_View_Disabled_Without_Update_Permissions()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, false, true, true, true, true, true);
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.OrphanedViewEnabled);
        }

        [Test]
        public void Test_Orphaned_View_Disabled_Without_Orphaned_View_Permissions()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, false, true, true);
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.OrphanedViewEnabled);
        }

        [Test]
        public void Test_Orphaned_View_Enabled()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(false, true, false, false, true, false, false);
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsTrue(menuState.OrphanedViewEnabled);
        }

        [Test]
        public void Test_Refresh_Disabled()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(false, true, true, true, true, true, true);
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.RefreshEnabled);
        }

        [Test]
        public void Test_Refresh_Enabled()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, false, false, false, false, false, false);
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsTrue(menuState.RefreshEnabled);
        }

        [Test]
        public void Test_Revert_All_Disabled()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, false, true, false, false, false, false);
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.RevertAllEnabled);
        }

        [Test]
        public void Test_Revert_All_Enabled_With_Update_Permissions()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, false, false, false, false, false);
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsTrue(menuState.RevertAllEnabled);
        }

        [Test]
        public void Test_Revert_All_Enabled_With_Delete_Permissions()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, false, true, true, false, false, false);
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsTrue(menuState.RevertAllEnabled);
        }

        [Test]
        public void Test_Revert_Selected_Disabled_With_Empty_Selection()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.RevertSelectedEnabled);
        }

        [Test]
        public void Test_Revert_Selected_Enabled_With_Update_Permission()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(false, true, false, false, false, false, false);
            selection.Add(MessageTestHelper.GetMessage(QueueEntryState.State.Committed));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsTrue(menuState.RevertSelectedEnabled);
        }

        [Test]
        public void Test_Revert_Selected_Enabled_With_Delete_Permission()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(false, false, false, true, false, false, false);
            selection.Add(MessageTestHelper.GetMessage(QueueEntryState.State.Committed));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsTrue(menuState.RevertSelectedEnabled);
        }

        [Test]
        public void Test_Revert_Selected_Disabled_With_Entirely_Unmodified_State_Selection()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(QueueEntryState.State.Original));
            selection.Add(MessageTestHelper.GetMessage(QueueEntryState.State.Original));
            selection.Add(MessageTestHelper.GetMessage(QueueEntryState.State.Original));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.RevertSelectedEnabled);
        }

        [Test]
        public void Test_Revert_Selected_Enabled_With_Any_Correct_State_Selected()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMessage(QueueEntryState.State.Original));
            selection.Add(MessageTestHelper.GetMessage(QueueEntryState.State.Modified));
            selection.Add(MessageTestHelper.GetMessage(QueueEntryState.State.Committed));
            selection.Add(MessageTestHelper.GetMessage(QueueEntryState.State.Original));
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsTrue(menuState.RevertSelectedEnabled);
        }

        [Test]
        public void Test_Allergy_Menu_List_Empty_With_No_Permissions()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, false, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetAllergyMessageWithIRem());
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.AreEqual(0, menuState.AllergyMenuItemList.Count);
        }

        [Test]
        public void Test_Allergy_Menu_List()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetAllergyMessageWithIRem());
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.AreEqual(3, menuState.AllergyMenuItemList.Count);
        }

        [Test]
        public void Test_Lab_Order_Menu_List_Empty_With_No_Permissions()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, false, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetLabMessageWithIRem());
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.AreEqual(0, menuState.LabOrderMenuItemList.Count);
        }

        [Test]
        public void Test_Lab_Order_Menu_List()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetLabMessageWithIRem());
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.AreEqual(3, menuState.LabOrderMenuItemList.Count);
        }

        [Test]
        public void Test_Medication_Menu_List_Empty_With_No_Permissions()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, false, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMedicationMessageWithIRem());
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.AreEqual(0, menuState.MedicationMenuItemList.Count);
        }

        [Test]
        public void Test_Medication_Menu_List()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);
            selection.Add(MessageTestHelper.GetMedicationMessageWithIRem());
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.AreEqual(3, menuState.MedicationMenuItemList.Count);
        }

        public void Test_Orphan_Record_Enabled_With_Permission()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(false, false, false, false, false, false, true);
            selection.Add(MessageTestHelper.GetMedicationMessageWithIRem());
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsTrue(menuState.OrphanRecordEnabled);
        }

        [Test]
        public void Test_Orphan_Record_Disabled_With_No_Selection()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, true);    
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.OrphanRecordEnabled);
        }

        [Test]
        public void Test_Orphan_Record_Disabled_Without_Permission()
        {
            userPermissions = UserPermissionsHelper.GetUserPermissions(true, true, true, true, true, true, false);
            selection.Add(MessageTestHelper.GetMedicationMessageWithIRem());
            var menuState = sut.CreateMenuState(selection, userPermissions);

            Assert.IsFalse(menuState.OrphanRecordEnabled);
        }
    }
}
