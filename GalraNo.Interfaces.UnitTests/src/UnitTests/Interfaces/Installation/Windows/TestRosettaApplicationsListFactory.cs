/*
 * Checks that RosettaApplicationsListFactory returns exactly two entries: its client and network
 * update process constants. A fresh factory is created before each test.
 */
using System;
using GalraNo.Interfaces.Installation.Windows;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Windows
{
    [TestFixture]
    public class TestRosettaApplicationsListFactory
    {
        private RosettaApplicationsListFactory sut;

        [SetUp]
        public void SetUp()
        {
            sut = new RosettaApplicationsListFactory();
        }

        [Test]
        public void Test_Get_Applications_List()
        {
            var applicationsList = sut.GetApplicationsList();

            // With the count fixed at two, the two Contains checks leave room for no other entry,
            // as long as the constants differ.
            Assert.AreEqual(2, applicationsList.Count);
            Assert.IsTrue(applicationsList.Contains(RosettaApplicationsListFactory.RosettaClientProcess));
            Assert.IsTrue(applicationsList.Contains(RosettaApplicationsListFactory.RosettaNetworkUpdateProcess));
        }
    }
}
