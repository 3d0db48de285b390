/*
 * Checks that ClientIdRepository reads and writes the client id through IRegistryHelper, using its
 * public ClientIdKeyName and ClientIdValueName constants. Each test builds a new mock helper, sets
 * the one call it expects with a canned RegistryResult, constructs the repository on that helper,
 * and compares the returned result's fields with the canned ones.
 */
using NUnit.Framework;
using Rhino.Mocks;
using System;
using GalraNo.Interfaces.Installation.Contracts.Registry;
using GalraNo.Interfaces.Installation.Registry;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Registry
{
    [TestFixture]
    public class TestClientIdRepository
    {
        IRegistryHelper registryHelper;
        ClientIdRepository sut;

        /// <summary>
        /// ExpectedException makes this test pass only when the constructor throws
        /// ArgumentNullException for a null helper.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Registry_Helper_Throws_Exception()
        {
            sut = new ClientIdRepository(null);
        }

        [Test]
        public void Test_Get_Client_Id()
        {
            var readResult = new RegistryResult
            {
                ReadValue = "33",
                Status = RegistryResultStatus.None
            };

            registryHelper = MockRepository.GenerateMock<IRegistryHelper>();
            // The expectation matches only these exact arguments, with String.Empty as the default
            // value; if GetClientId passes anything else, the mock returns null instead of
            // readResult.
            registryHelper.Expect(x => x.ReadStringFromKey(ClientIdRepository.ClientIdKeyName, ClientIdRepository.ClientIdValueName, String.Empty)).Return(readResult);

            sut = new ClientIdRepository(registryHelper);

            var actualResult = sut.GetClientId();

            // Error is never set on readResult, so this comparison only confirms that the default
            // Error value comes back through the repository unchanged.
            Assert.AreEqual(actualResult.Error, readResult.Error);
            Assert.AreEqual(actualResult.Status, readResult.Status);
            Assert.AreEqual(actualResult.ReadValue, readResult.ReadValue);
        }

        [Test]
        public void Test_Set_Client_Id_Handles_Null_Value()
        {
            // The expectation below implies that a null id reaches CreateWriteKey as String.Empty;
            // a call passing null would not match it.
            const string id = null;
            var writeResult = new RegistryResult
            {
                Status = RegistryResultStatus.None
            };

            registryHelper = MockRepository.GenerateMock<IRegistryHelper>();
            registryHelper.Expect(x => x.CreateWriteKey(ClientIdRepository.ClientIdKeyName, ClientIdRepository.ClientIdValueName, String.Empty)).Return(writeResult);

            sut = new ClientIdRepository(registryHelper);

            var actualResult = sut.SetClientId(id);

            Assert.AreEqual(actualResult.Error, writeResult.Error);
            Assert.AreEqual(actualResult.Status, writeResult.Status);
        }

        [Test]
        public void Test_Set_Client_Id()
        {
            const string id = "73";
            var writeResult = new RegistryResult
            {
                Status = RegistryResultStatus.None
            };

            registryHelper = MockRepository.GenerateMock<IRegistryHelper>();
            // Here the id "73" is expected to be written unchanged, unlike the null case, which is
            // expected as String.Empty.
            registryHelper.Expect(x => x.CreateWriteKey(ClientIdRepository.ClientIdKeyName, ClientIdRepository.ClientIdValueName, id)).Return(writeResult);

            sut = new ClientIdRepository(registryHelper);

            var actualResult = sut.SetClientId(id);

            Assert.AreEqual(actualResult.Error, writeResult.Error);
            Assert.AreEqual(actualResult.Status, writeResult.Status);
        }
    }
}
