/*
 * Tests AdvancedAuditPropertyChecker against a mocked IMessageBoxOutput, which SetUp creates again
 * before each test along with the checker. Each test passes an original dictionary, a modified
 * hash and an option name to CheckPropertyAndTakeActionIfNeccessary. It then asserts whether a
 * message box was shown and whether the modified hash was kept or reverted. The outcome for a YES
 * change depends on the process-wide AllowAuditSetUp environment variable, which the tests set and
 * never clear.
 */
using System;
using System.Collections.Generic;
using NUnit.Framework;
using Rhino.Mocks;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.RosettaMgr.AgentProperties;
using GalraNo.Interfaces.RosettaMgr.Contracts.UI;

namespace GalraNo.Interfaces.UnitTests.Interfaces.RosettaMgr.AgentProperties
{
    [TestFixture]
    public class TestAdvancedAuditPropertyChecker
    {
        private AdvancedAuditPropertyChecker sut;
        private IMessageBoxOutput messageBoxOutput;

        [SetUp]
        public void SetUp()
        {
            messageBoxOutput = MockRepository.GenerateMock<IMessageBoxOutput>();
            sut = new AdvancedAuditPropertyChecker(messageBoxOutput);
        }

        [Test]        
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Message_Box_Output_Throws_Exception()
        {
            // The constructor alone must throw, which is why the fixture's sut is replaced here
            // and never used afterwards.
            sut = new AdvancedAuditPropertyChecker(null);
        }

        [Test]
        public void Test_Check_Does_Nothing_With_Innappropriate_Property()
        {
            Dictionary<string, string> properties1 = PropertyHashHelper.GetTestPropertyDictionary();
            PropertyHash properties2 = PropertyHashHelper.GetTestPropertyHash();

            // None of the fixture keys has this name, so whatever values the fixtures hold should
            // leave the checker with nothing to do.
            sut.CheckPropertyAndTakeActionIfNeccessary(properties1, properties2, "Enable_Something_Else");

            messageBoxOutput.AssertWasNotCalled(m => m.ShowMessage(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<Buttons>.Is.Anything, Arg<Icons>.Is.Anything));
            PropertyHashHelper.TestDictionaryIsEqualToPropertyHash(properties1, properties2);
        }

        [Test]
        public void Test_Check_Does_Nothing_When_Property_Not_Changed()
        {
            Dictionary<string, string> properties1 = PropertyHashHelper.GetTestPropertyDictionary();
            PropertyHash properties2 = PropertyHashHelper.GetTestPropertyHash();
            
            // Both inputs come straight from the fixtures, so Enable_Advanced_Audit is "NO" on
            // each side and there is no change to react to.
            sut.CheckPropertyAndTakeActionIfNeccessary(properties1, properties2, "Enable_Advanced_Audit");

            messageBoxOutput.AssertWasNotCalled(m => m.ShowMessage(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<Buttons>.Is.Anything, Arg<Icons>.Is.Anything));
            PropertyHashHelper.TestDictionaryIsEqualToPropertyHash(properties1, properties2);      
        }

        [Test]
        public void Test_Check_Does_Nothing_When_Auditting_Is_Set_Up()
        {
            Dictionary<string, string> properties1 = PropertyHashHelper.GetTestPropertyDictionary();

            PropertyHash properties2 = PropertyHashHelper.GetTestPropertyHash();
            // Original "NO" against modified "YES" is the change the checker reacts to.
            properties2["Enable_Advanced_Audit"] = "YES";

            PropertyHash expectedProperties = PropertyHashHelper.GetTestPropertyHash();
            expectedProperties["Enable_Advanced_Audit"] = "YES";

            // This stays set for the rest of the process and is seen by later tests, which is why
            // the next test sets it explicitly.
            Environment.SetEnvironmentVariable("AllowAuditSetUp", "YES");

            sut.CheckPropertyAndTakeActionIfNeccessary(properties1, properties2, "Enable_Advanced_Audit");

            messageBoxOutput.AssertWasNotCalled(m => m.ShowMessage(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<Buttons>.Is.Anything, Arg<Icons>.Is.Anything));
            // The YES change must survive, so the hash no longer matches the original dictionary.
            PropertyHashHelper.TestDictionaryIsNotEqualToPropertyHash(properties1, properties2);
            PropertyHashHelper.Test_Property_Hashes_Are_Equal(properties2, expectedProperties);
        }

        [Test]
        public void Test_Check_Takes_Action_When_Auditting_Is_Not_Set_Up()
        {
            Dictionary<string, string> properties1 = PropertyHashHelper.GetTestPropertyDictionary();
            
            PropertyHash properties2 = PropertyHashHelper.GetTestPropertyHash();
            properties2["Enable_Advanced_Audit"] = "YES";

            Environment.SetEnvironmentVariable("AllowAuditSetUp", "NO");

            sut.CheckPropertyAndTakeActionIfNeccessary(properties1, properties2, "Enable_Advanced_Audit");

            messageBoxOutput.AssertWasCalled(m => m.ShowMessage(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<Buttons>.Is.Anything, Arg<Icons>.Is.Anything));
            // Each element of the result holds the arguments of one call, and [0] is the first
            // call. Indexes 2 and 3 are the Buttons and Icons arguments in ShowMessage's parameter
            // order.
            object[] args = messageBoxOutput.GetArgumentsForCallsMadeOn(m => m.ShowMessage(Arg<string>.Is.Anything,
                Arg<string>.Is.Anything, Arg<Buttons>.Is.Anything, Arg<Icons>.Is.Anything))[0];
            Assert.AreEqual(args[2], Buttons.OK);
            Assert.AreEqual(args[3], Icons.Information);

            // When audit set-up is not allowed, the checker must write the original "NO" back, so
            // the hash matches the original dictionary again.
            PropertyHashHelper.TestDictionaryIsEqualToPropertyHash(properties1, properties2);
            Assert.AreEqual(properties2["Enable_Advanced_Audit"].ToString(), "NO");
        }
    }
}
