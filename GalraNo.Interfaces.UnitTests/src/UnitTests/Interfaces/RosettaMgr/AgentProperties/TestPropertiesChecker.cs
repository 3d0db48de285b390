/*
 * Tests PropertiesChecker, which is built from a list of IPropertyChecker instances. A null list
 * must make the constructor throw. The second test builds three mocked checkers and makes one call
 * on the composite. It then asserts that each mock received the call with the same dictionary,
 * hash and option name, without checking the order of the calls.
 */
using System.Collections.Generic;
using NUnit.Framework;
using Rhino.Mocks;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.RosettaMgr.AgentProperties;
using GalraNo.Interfaces.RosettaMgr.Contracts.AgentProperties;

namespace GalraNo.Interfaces.UnitTests.Interfaces.RosettaMgr.AgentProperties
{
    [TestFixture]
    public class TestPropertiesChecker
    {
        private PropertiesChecker sut;

        [Test]
        [ExpectedException(typeof(System.ArgumentNullException))]
        public void Test_Constructor_Throws_Exception_With_Null_List()
        {
            sut = new PropertiesChecker(null);
        }

        [Test]
        public void Test_Check_Properties_With_Three_Checkers()
        {
            List<IPropertyChecker> checkers = new List<IPropertyChecker>();
            checkers.Add(MockRepository.GenerateMock<IPropertyChecker>());
            checkers.Add(MockRepository.GenerateMock<IPropertyChecker>());
            checkers.Add(MockRepository.GenerateMock<IPropertyChecker>());

            // The mocks never read the properties, so an empty original dictionary is enough. The
            // arguments only need to be recognisable when the mocks are checked.
            Dictionary<string, string> originalProperties = new Dictionary<string,string>();
            PropertyHash modifiedProperties = PropertyHashHelper.GetTestPropertyHash(); 
            string expectedOptionName = "Whatever, Man";

            sut = new PropertiesChecker(checkers);

            sut.CheckPropertyAndTakeActionIfNeccessary(originalProperties, modifiedProperties, expectedOptionName);

            // AssertWasCalled matches on these exact argument values, so a checker that got copies
            // or other values would fail here.
            checkers[0].AssertWasCalled(c => c.CheckPropertyAndTakeActionIfNeccessary(originalProperties, modifiedProperties, expectedOptionName));
            checkers[1].AssertWasCalled(c => c.CheckPropertyAndTakeActionIfNeccessary(originalProperties, modifiedProperties, expectedOptionName));
            checkers[2].AssertWasCalled(c => c.CheckPropertyAndTakeActionIfNeccessary(originalProperties, modifiedProperties, expectedOptionName));
        }
    }
}
