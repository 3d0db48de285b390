/*
 * Unit tests for InstallShortcutComponent, which are expected to reject null dependencies, do
 * nothing when desktop shortcuts are turned off, create one shortcut per entry returned by the
 * list provider, and delete those shortcut files on Revert. Each test gets a fresh component from
 * SetUp, loaded with a configuration that enables desktop shortcuts, plus a three-entry shortcut
 * list. Failure paths are checked by making one mock call throw. The revert tests call Execute
 * first, because Revert is expected to delete only the shortcuts that Execute actually created,
 * walking them in list order. Progress is observed through ProgressHelper, which records each
 * ProgressChanged event.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using NUnit.Framework;
using Rhino.Mocks;
using GalraNo.Interfaces.Installation.Process.Install;
using GalraNo.Interfaces.Installation.Contracts.Windows;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Install
{
    [TestFixture]
    public class TestInstallShortcutComponent
    {
        /// <summary>
        /// Rebuilt in every SetUp, so shortcuts created by one test's Execute never leak into
        /// another test's Revert.
        /// </summary>
        private InstallShortcutComponent sut;
        private IShortcutCreator shortcutCreator;
        private IShortcutInfoListProvider shortcutListProvider;
        private IFileSystemManager fileSystemManager;
        /// <summary>
        /// The same instance is handed to the component and used as the argument in every
        /// GetShortcutInfoList expectation, so the mocks match only if the component passes this
        /// exact object through.
        /// </summary>
        private RosettaInstallConfiguration configuration;
        /// <summary>
        /// The provider mock returns this list; the three entries are also kept in their own fields
        /// so that assertions can name their paths.
        /// </summary>
        private List<ShortcutInfo> shortcutInfoList;
        private ShortcutInfo shortcutInfo1;
        private ShortcutInfo shortcutInfo2;
        private ShortcutInfo shortcutInfo3;

        [SetUp]
        public void SetUp()
        {
            shortcutCreator = MockRepository.GenerateMock<IShortcutCreator>();
            shortcutListProvider = MockRepository.GenerateMock<IShortcutInfoListProvider>();
            fileSystemManager = MockRepository.GenerateMock<IFileSystemManager>();
            // Enabled here so Execute does real work in most tests; only the skip test turns it
            // off.
            configuration = new RosettaInstallConfiguration()
            {
                ShouldCreateDesktopShortcuts = true
            };

            sut = new InstallShortcutComponent(shortcutCreator, shortcutListProvider, fileSystemManager);
            // The configuration must be loaded before Execute or Revert runs.
            sut.LoadConfiguration(configuration);

            BuildShortcutInfoList();
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Shortcut_Creator_Throws_Exception()
        {
            // The constructor itself is expected to throw, so the assignment never completes and
            // ExpectedException makes the test pass.
            sut = new InstallShortcutComponent(null, shortcutListProvider, fileSystemManager);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Shortcut_List_Provider_Throws_Exception()
        {
            sut = new InstallShortcutComponent(shortcutCreator, null, fileSystemManager);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_File_System_Manager_Throws_Exception()
        {
            sut = new InstallShortcutComponent(shortcutCreator, shortcutListProvider, null);
        }

        [Test]
        public void Test_Execute_Returns_When_Create_Desktop_Icons_Is_False()
        {
            ProgressHelper progressHelper = new ProgressHelper();
            // A return value is set up anyway; the real check is AssertWasNotCalled further down,
            // which proves the provider is never reached.
            shortcutListProvider.Expect(s => s.GetShortcutInfoList(configuration)).Return(shortcutInfoList);
            // This is changed after LoadConfiguration, so the test passes only if the component
            // reads the flag from the loaded object when Execute runs.
            configuration.ShouldCreateDesktopShortcuts = false;
            sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;

            OperationResult result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Successful);
            shortcutListProvider.AssertWasNotCalled(s => s.GetShortcutInfoList(configuration));
            shortcutCreator.AssertWasNotCalled(s => s.CreateShortcut(Arg<string>.Is.Anything, Arg<string>.Is.Anything));
            // The skip path must raise no progress events at all, not even a start or finish
            // event.
            Assert.AreEqual(0, progressHelper.EventCalls.Count);
        }

        [Test]
        public void Test_Execute_Handles_Unexpected_Exception()
        {
            // The very first dependency call fails. Execute is expected to catch this and return
            // an Error result with a non-empty message instead of letting the exception escape.
            shortcutListProvider.Expect(s => s.GetShortcutInfoList(configuration)).Throw(new Exception());

            OperationResult result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Error);
            Assert.IsFalse(string.IsNullOrEmpty(result.Error));
        }

        [Test]
        public void Test_Execute()
        {
            // CreateShortcut has no expectation, so the mock just records the calls, which lets
            // AssertWasCalled check each of the three entries.
            shortcutListProvider.Expect(s => s.GetShortcutInfoList(configuration)).Return(shortcutInfoList);
            ProgressHelper progressHelper = new ProgressHelper();
            sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;

            OperationResult result = sut.Execute();

            Assert.AreEqual(result.Status, OperationStatus.Successful);
            shortcutListProvider.AssertWasCalled(s => s.GetShortcutInfoList(configuration));
            shortcutCreator.AssertWasCalled(s => s.CreateShortcut(shortcutInfo1.ExecutablePath, shortcutInfo1.ShortcutFilePath));
            shortcutCreator.AssertWasCalled(s => s.CreateShortcut(shortcutInfo2.ExecutablePath, shortcutInfo2.ShortcutFilePath));
            shortcutCreator.AssertWasCalled(s => s.CreateShortcut(shortcutInfo3.ExecutablePath, shortcutInfo3.ShortcutFilePath));
            // Only checks that at least one event fired, not the exact count.
            Assert.IsTrue(progressHelper.EventCalls.Count > 0);
        }

        [Test]
        public void Test_Revert_Handles_Unexpected_Exception()
        {
            shortcutListProvider.Expect(s => s.GetShortcutInfoList(configuration)).Return(shortcutInfoList);
            // Execute succeeds because CreateShortcut never throws here. During Revert, deleting
            // the second shortcut fails, so deletion is expected to stop there: entry 1 is
            // deleted, entry 2 is attempted, and entry 3 is never attempted.
            fileSystemManager.Expect(f => f.DeleteFile(shortcutInfo2.ShortcutFilePath)).Throw(new Exception());
            OperationResult executeResult = sut.Execute();

            OperationResult revertResult = sut.Revert();

            Assert.AreEqual(executeResult.Status, OperationStatus.Successful);
            Assert.AreEqual(revertResult.Status, OperationStatus.Error);
            Assert.IsFalse(string.IsNullOrEmpty(revertResult.Error));
            shortcutListProvider.AssertWasCalled(s => s.GetShortcutInfoList(configuration));
            fileSystemManager.AssertWasCalled(f => f.DeleteFile(shortcutInfo1.ShortcutFilePath));
            fileSystemManager.AssertWasCalled(f => f.DeleteFile(shortcutInfo2.ShortcutFilePath));
            fileSystemManager.AssertWasNotCalled(f => f.DeleteFile(shortcutInfo3.ShortcutFilePath));
        }

        [Test]
        public void Test_Revert_When_Execute_Partially_Succeeds()
        {
            shortcutListProvider.Expect(s => s.GetShortcutInfoList(configuration)).Return(shortcutInfoList);
            // Creating entry 2 fails, so Execute returns Error after creating only entry 1. Revert
            // is then expected to delete just entry 1: entry 2 was never created and entry 3 was
            // never reached, so Revert succeeds with a single deletion.
            shortcutCreator.Expect(s => s.CreateShortcut(shortcutInfo2.ExecutablePath, shortcutInfo2.ShortcutFilePath)).Throw(new Exception());
            OperationResult executeResult = sut.Execute();

            OperationResult revertResult = sut.Revert();

            Assert.AreEqual(executeResult.Status, OperationStatus.Error);
            Assert.AreEqual(revertResult.Status, OperationStatus.Successful);
            shortcutListProvider.AssertWasCalled(s => s.GetShortcutInfoList(configuration));
            shortcutCreator.AssertWasCalled(s => s.CreateShortcut(shortcutInfo1.ExecutablePath, shortcutInfo1.ShortcutFilePath));
            shortcutCreator.AssertWasCalled(s => s.CreateShortcut(shortcutInfo2.ExecutablePath, shortcutInfo2.ShortcutFilePath));
            fileSystemManager.AssertWasCalled(f => f.DeleteFile(shortcutInfo1.ShortcutFilePath));
            fileSystemManager.AssertWasNotCalled(f => f.DeleteFile(shortcutInfo2.ShortcutFilePath));
            fileSystemManager.AssertWasNotCalled(f => f.DeleteFile(shortcutInfo3.ShortcutFilePath));
        }

        [Test]
        public void Test_Revert()
        {
            // A full round trip in which all three shortcuts are created and then all three are
            // deleted.
            shortcutListProvider.Expect(s => s.GetShortcutInfoList(configuration)).Return(shortcutInfoList);
            ProgressHelper progressHelper = new ProgressHelper();
            sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;
            OperationResult executeResult = sut.Execute();

            OperationResult revertResult = sut.Revert();

            Assert.AreEqual(executeResult.Status, OperationStatus.Successful);
            Assert.AreEqual(revertResult.Status, OperationStatus.Successful);
            shortcutListProvider.AssertWasCalled(s => s.GetShortcutInfoList(configuration));
            fileSystemManager.AssertWasCalled(f => f.DeleteFile(shortcutInfo1.ShortcutFilePath));
            fileSystemManager.AssertWasCalled(f => f.DeleteFile(shortcutInfo2.ShortcutFilePath));
            fileSystemManager.AssertWasCalled(f => f.DeleteFile(shortcutInfo3.ShortcutFilePath));
            Assert.IsTrue(progressHelper.EventCalls.Count > 0);
        }

        /// <summary>
        /// Distinct one-letter paths make each CreateShortcut and DeleteFile assertion match
        /// exactly one entry. The list order 1, 2, 3 is what the partial-failure tests rely on.
        /// </summary>
        private void BuildShortcutInfoList()
        {
            shortcutInfo1 = new ShortcutInfo()
            {
                ExecutablePath = "a",
                ShortcutFilePath = "b"
            };
            shortcutInfo2 = new ShortcutInfo()
            {
                ExecutablePath = "c",
                ShortcutFilePath = "d"
            };
            shortcutInfo3 = new ShortcutInfo()
            {
                ExecutablePath = "e",
                ShortcutFilePath = "f"
            };
            shortcutInfoList = new List<ShortcutInfo>()
            {
                shortcutInfo1,
                shortcutInfo2,
                shortcutInfo3
            };
        }
    }
}
