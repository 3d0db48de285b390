/*
 * Tests InstallDirectoryManager by giving it two mocked IWindowsServiceProvider instances, one for
 * Rosetta services and one for share services, each returning a canned list of
 * WindowsServiceSummary. SetUp rebuilds both mocks and both one-entry lists before every test, so
 * the AddRange in the last test cannot leak into the others. The assertions fix how the manager
 * combines the two lists. Entries that the share provider also returns do not count as other
 * instances. When a real instance remains, the install root is the parent of its path; otherwise
 * it is the default root.
 */
using System;
using System.Collections.Generic;
using NUnit.Framework;
using GalraNo.Interfaces.Installation.UI.Install;
using GalraNo.Interfaces.MRI.Contracts.Services;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.UI.Install
{
    [TestFixture]
    class TestInstallDirectoryManager
    {
        private IWindowsServiceProvider rosettaServiceProvider;
        /// <summary>
        /// Its single entry sits at x:\a\b, whose parent x:\a is the root the tests expect once
        /// this entry counts as an installation.
        /// </summary>
        private List<WindowsServiceSummary> rosettaServicesList; 
        private InstallDirectoryManager sut;
        private IWindowsServiceProvider shareProvider;
        /// <summary>
        /// Same Name and Version as the Rosetta entry; only Path differs. The manager therefore
        /// cannot tell the two apart by name or version.
        /// </summary>
        private List<WindowsServiceSummary> shareList; 

        [SetUp]
        public void SetUp()
        {
            rosettaServiceProvider = MockRepository.GenerateMock<IWindowsServiceProvider>();
            rosettaServicesList = new List<WindowsServiceSummary>()
            {
                new WindowsServiceSummary()
                {
                    Name = "TheName",
                    Path = "x:\\a\\b",
                    Version = new Version()
                }
            };

            shareProvider = MockRepository.GenerateMock<IWindowsServiceProvider>();
            shareList = new List<WindowsServiceSummary>()
            {
                new WindowsServiceSummary()
                {
                    Name = "TheName",
                    Path = "x:\\a\\b\\share",
                    Version = new Version()
                }
            };
        }

        /// <summary>
        /// The constructor is expected to reject a null Rosetta provider straight away, so the test
        /// needs no method call.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Rosetta_Service_Provider_Throws_Exception()
        {
            sut = new InstallDirectoryManager(null, shareProvider);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Share_Service_Provider_Throws_Exception()
        {
            sut = new InstallDirectoryManager(rosettaServiceProvider, null);
        }

        [Test]
        public void Test_Install_Directory_Manager_With_No_Previous_Rosetta_Installation_And_No_Share()
        {
            // With both providers empty, nothing is installed, so the manager is expected to fall
            // back to the fixed default root C:\GalraNo\Rosetta.
            rosettaServiceProvider
                .Expect(s => s.GetRosettaServices())
                .Return(new List<WindowsServiceSummary>());
            
            shareProvider
                .Expect(s => s.GetRosettaServices())
                .Return(new List<WindowsServiceSummary>());

            sut = new InstallDirectoryManager(rosettaServiceProvider, shareProvider);

            Assert.AreEqual(sut.GetWhetherOtherInstancesInstalled(), false);
            Assert.AreEqual(sut.GetInstallRootDirectory(), "C:\\GalraNo\\Rosetta");
        }

        [Test]
        public void Test_Install_Directory_Manager_With_A_Previous_Rosetta_Installation_And_No_Share()
        {
            rosettaServiceProvider
                .Expect(s => s.GetRosettaServices())
                .Return(rosettaServicesList);

            shareProvider
                .Expect(s => s.GetRosettaServices())
                .Return(new List<WindowsServiceSummary>());

            sut = new InstallDirectoryManager(rosettaServiceProvider, shareProvider);

            Assert.AreEqual(sut.GetWhetherOtherInstancesInstalled(), true);
            // Traced: the service path x:\a\b minus its last segment gives x:\a.
            Assert.AreEqual(sut.GetInstallRootDirectory(), "x:\\a");
        }

        [Test]
        public void Test_IDM_With_No_Rosetta_Installed_And_Share_Previously_Installed()
        {
            // The Rosetta provider returns the very share list, so its only entry is the share.
            // Once share entries are removed nothing is left, and the default root is expected.
            rosettaServiceProvider
                .Expect(s => s.GetRosettaServices())
                .Return(shareList);

            shareProvider
                .Expect(s => s.GetRosettaServices())
                .Return(shareList);

            sut = new InstallDirectoryManager(rosettaServiceProvider, shareProvider);

            Assert.AreEqual(sut.GetWhetherOtherInstancesInstalled(), false);
            Assert.AreEqual(sut.GetInstallRootDirectory(), "C:\\GalraNo\\Rosetta");
        }

        [Test]
        public void Test_IDM_With_Share_And_Rosetta_Previously_Installed()
        {
            // The Rosetta list now holds x:\a\b followed by x:\a\b\share. Only the share entry is
            // removed, so the root comes from x:\a\b and is x:\a, not the share's parent x:\a\b.
            rosettaServicesList.AddRange(shareList);

            rosettaServiceProvider
                .Expect(s => s.GetRosettaServices())
                .Return(rosettaServicesList);

            shareProvider
                .Expect(s => s.GetRosettaServices())
                .Return(shareList);

            sut = new InstallDirectoryManager(rosettaServiceProvider, shareProvider);

            Assert.AreEqual(sut.GetWhetherOtherInstancesInstalled(), true);
            Assert.AreEqual(sut.GetInstallRootDirectory(), "x:\\a");
        }
    }
}
