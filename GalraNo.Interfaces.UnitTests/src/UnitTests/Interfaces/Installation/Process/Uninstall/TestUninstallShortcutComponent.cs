// Summary:  Tests UninstallShortcutComponent.
namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Uninstall
{
    using System;
    using System.Collections.Generic;
    using global::GalraNo.Interfaces.Installation.Contracts.Core;
    using global::GalraNo.Interfaces.Installation.Contracts.FileSystem;
    using global::GalraNo.Interfaces.Installation.Contracts.Windows;
    using global::GalraNo.Interfaces.Installation.Contracts.Configuration;
    using global::GalraNo.Interfaces.Installation.Process.Uninstall;
    using NUnit.Framework;
    using Rhino.Mocks;

    /// <summary>
    /// Tests UninstallShortcutComponent.
    /// </summary>
    [TestFixture]
    public class TestUninstallShortcutComponent
    {
        /// <summary>
        /// The system under test.
        /// </summary>
        private UninstallShortcutComponent sut;

        /// <summary>
        /// Provides a list of shortcuts to uninstall.
        /// </summary>
        private IShortcutInfoListProvider listProvider;

        /// <summary>
        /// Manages file system manipulation.
        /// uninstall.
        /// </summary>
        private IFileSystemManager fileSystemManager;

        /// <summary>
        /// Standard installation configuration.
        /// </summary>
        private RosettaInstallConfiguration configuration;

        /// <summary>
        /// Informaiton for a single shortcut
        /// </summary>
        private ShortcutInfo shortcutInfo1;

        /// <summary>
        /// Informaiton for a single shortcut
        /// </summary>
        private ShortcutInfo shortcutInfo2;

        /// <summary>
        /// Informaiton for a single shortcut
        /// </summary>
        private ShortcutInfo shortcutInfo3;

        /// <summary>
        /// List of shortcut information.
        /// </summary>
        private List<ShortcutInfo> shortcutInfoList;

        /// <summary>
        /// Sets up testing environment.
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            this.listProvider = MockRepository.GenerateMock<IShortcutInfoListProvider>();
            this.fileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();
            this.configuration = new RosettaInstallConfiguration();
            // The component is built and configured once here, so most tests only add expectations
            // and call Execute; the null-argument tests overwrite sut with their own instance.
            this.sut = new UninstallShortcutComponent(this.listProvider, this.fileSystemManager);
            this.sut.LoadConfiguration(this.configuration);
            // The shortcuts reach the component only through the list provider expectation each
            // test sets, so building them after the component is created is harmless.
            this.BuildShortcutInfoList();
        }

        /// <summary>
        /// Test make sure correct exception is thrown with null argument.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Shortcut_Info_List_Provider_Throws_Exception()
        {
            // Replaces the SetUp instance; the test passes only if the constructor throws
            // ArgumentNullException for the null provider.
            this.sut = new UninstallShortcutComponent(null, this.fileSystemManager);
        }

        /// <summary>
        /// Test make sure correct exception is thrown with null argument.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_System_Manager_Throws_Exception()
        {
            this.sut = new UninstallShortcutComponent(this.listProvider, null);
        }

        /// <summary>
        /// Test Execute handles a delete exception and continues.
        /// </summary>
        [Test]
        public void Test_Execute_Handles_Delete_Exception_And_Continues_And_Returns_Success()
        {
            this.listProvider.Expect(l => l.GetShortcutInfoList(this.configuration)).Return(this.shortcutInfoList);
            // Only the second path throws; the other two DeleteFile calls have no expectation,
            // which a mock from GenerateMock accepts and records.
            this.fileSystemManager.Expect(f => f.DeleteFile(this.shortcutInfo2.ShortcutFilePath)).Throw(new Exception());

            OperationResult result = this.sut.Execute();

            // Status stays Succeeded although one delete threw, so a per-file delete failure is
            // treated as non-fatal and the third shortcut is still deleted.
            Assert.AreEqual(result.Status, OperationStatus.Succeeded);
            this.fileSystemManager.AssertWasCalled(f => f.DeleteFile(this.shortcutInfo1.ShortcutFilePath));
            this.fileSystemManager.AssertWasCalled(f => f.DeleteFile(this.shortcutInfo2.ShortcutFilePath));
            this.fileSystemManager.AssertWasCalled(f => f.DeleteFile(this.shortcutInfo3.ShortcutFilePath));
        }

        /// <summary>
        /// Test Execute handles an unexpected exception.
        /// </summary>
        [Test]
        public void Test_Execute_Handles_Unexpected_Exception()
        {
            // A failure while getting the list is fatal, unlike a single failed delete, and must
            // give a Failed result.
            this.listProvider.Expect(l => l.GetShortcutInfoList(this.configuration)).Throw(new Exception());

            OperationResult result = this.sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Failed);
            // IsNullOrEmpty demands real error text: both null and an empty string fail this
            // check.
            Assert.IsFalse(string.IsNullOrEmpty(result.Error));
        }

        /// <summary>
        /// Test Execute.
        /// </summary>
        [Test]
        public void Test_Execute()
        {
            // No DeleteFile expectations are needed; AssertWasCalled checks the calls the mock
            // recorded during Execute.
            this.listProvider.Expect(l => l.GetShortcutInfoList(this.configuration)).Return(this.shortcutInfoList);
            ProgressHelper progressHelper = new ProgressHelper();
            this.sut.ProgressChanged += new EventHandler<ProgressEventArgs>(progressHelper.ProgressHelper_ProgressUpdated);

            OperationResult result = this.sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Succeeded);
            // Each of the three distinct paths must have been passed to DeleteFile, one call per
            // shortcut in the list.
            this.fileSystemManager.AssertWasCalled(f => f.DeleteFile(this.shortcutInfo1.ShortcutFilePath));
            this.fileSystemManager.AssertWasCalled(f => f.DeleteFile(this.shortcutInfo2.ShortcutFilePath));
            this.fileSystemManager.AssertWasCalled(f => f.DeleteFile(this.shortcutInfo3.ShortcutFilePath));
            Assert.IsTrue(progressHelper.EventCalls.Count > 0);
        }

        /// <summary>
        /// Test Revert.
        /// </summary>
        [Test]
        public void Test_Revert()
        {
            this.listProvider.Expect(l => l.GetShortcutInfoList(this.configuration)).Return(this.shortcutInfoList);

            // Revert follows a successful Execute; the test checks only the two statuses, not
            // whether any shortcut is recreated.
            OperationResult result = this.sut.Execute();
            OperationResult revertResult = this.sut.Revert();

            Assert.AreEqual(result.Status, OperationStatus.Succeeded);
            Assert.AreEqual(revertResult.Status, OperationStatus.Succeeded);
        }

        /// <summary>
        /// Builds shortcut information used for testing.
        /// </summary>
        private void BuildShortcutInfoList()
        {
            // Each entry gets distinct single-letter paths so the DeleteFile assertions can tell
            // the shortcuts apart; only ShortcutFilePath is used by the assertions.
            this.shortcutInfo1 = new ShortcutInfo()
            {
                ExecutablePath = "g",
                ShortcutFilePath = "h"
            };

            this.shortcutInfo2 = new ShortcutInfo()
            {
                ExecutablePath = "i",
                ShortcutFilePath = "j"
            };

            this.shortcutInfo3 = new ShortcutInfo
            {
                ExecutablePath = "k",
                ShortcutFilePath = "l"
            };

            // Order matters for the delete-exception test: the throwing second entry sits in the
            // middle, so a shortcut still follows the failure.
            this.shortcutInfoList = new List<ShortcutInfo>()
            {
                this.shortcutInfo1,
                this.shortcutInfo2,
                this.shortcutInfo3
            };
        }
    }
}
