/*
 * Checks Provider's full-name formatting, its completeness and equivalence by ProviderId, its
 * caption and its lab-provider flag. Each test builds its own Provider, so no state is shared
 * between tests.
 */
#region Using Statements
using NUnit.Framework;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
#endregion

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Contracts.IREM
{
    [TestFixture]
    public class TestProvider
    {
        [Test]
        public void Test_Full_Name_Text()
        {
            var provider = new Provider
                               {
                                   FirstName = "Bob",
                                   MiddleName = "Larry",
                                   LastName = "David"
                               };
            // The last name comes first, followed by a comma and then the first and middle names.
            Assert.AreEqual("David, Bob Larry", provider.FullNameText);
        }
        
        [Test]
        public void Test_Is_Complete()
        {
            
            var provider = new Provider {ProviderId = string.Empty};
            Assert.IsFalse(provider.IsComplete);
            provider = new Provider {ProviderId = "563"};
            Assert.IsTrue(provider.IsComplete);
        }
        [Test]
        public void Test_Get_Caption_String()
        {

            var provider = new Provider {ProviderId = "572"};
            // The caption is "Provider ID : " followed by the ProviderId, and it follows later
            // changes to that id.
            Assert.AreEqual("Provider ID : 572", provider.GetCaptionString());
            provider.ProviderId = "222";
            Assert.AreEqual("Provider ID : 222", provider.GetCaptionString());
        }

        [Test]
        public void Test_Is_Equivalent()
        {

            var provider1 = new Provider {ProviderId = "963"};
            var provider2 = new Provider {ProviderId = "963"};

            Assert.IsTrue(provider1.IsEquivalent(provider2));

            provider2.ProviderId = "12";
            Assert.IsFalse(provider1.IsEquivalent(provider2));
        }

        [Test]
        public void Test_IsLabProvider()
        {
            var provider = new Provider();
            // A new Provider is not a lab provider. Setting LabIndex, even to 0, makes it one, so
            // 0 counts as a valid lab index.
            Assert.IsFalse(provider.IsLabProvider);
            provider.LabIndex = 0;
            Assert.IsTrue(provider.IsLabProvider);
        }

        [Test]
        public void Test_Empty_Full_Name_Text()
        {
            var provider = new Provider();
            // With no name parts set, the full name is expected to be empty, not a lone comma or
            // spaces.
            Assert.AreEqual(string.Empty, provider.FullNameText);
        }
    }
}
