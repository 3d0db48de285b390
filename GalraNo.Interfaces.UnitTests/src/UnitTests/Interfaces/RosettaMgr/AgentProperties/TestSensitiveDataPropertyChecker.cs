/*
 * Unit tests for SensitiveDataPropertyChecker that drive CheckPropertyAndTakeActionIfNeccessary
 * with an original property dictionary and an updating property hash. A Rhino Mocks
 * IMessageBoxOutput records and scripts the confirmation prompt. Each test builds both collections
 * with PropertyHashHelper and may override the Include_Sensitive_Data entry. It then calls the
 * checker and asserts whether a message was shown and what the updating hash holds afterwards. A
 * NO-to-YES change of that option is the one case expected to prompt, and the scripted answer
 * decides whether the new value is kept or reverted.
 */
using System;

using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.RosettaMgr.AgentProperties;
using GalraNo.Interfaces.RosettaMgr.Contracts.UI;

using NUnit.Framework;

using Rhino.Mocks;

using Buttons = GalraNo.Interfaces.RosettaMgr.Contracts.UI.Buttons;

namespace GalraNo.Interfaces.UnitTests.Interfaces.RosettaMgr.AgentProperties
{
    [TestFixture]
    public class TestSensitiveDataPropertyChecker
    {
        /// <summary>
        /// Used both as the dictionary key the tests override and as the property name passed to
        /// the checker, so the two must stay identical.
        /// </summary>
        private const string SensitiveDataOptionName = "Include_Sensitive_Data";

        /// <summary>
        /// SetUp rebuilds the mock and the checker before each test, so expectations and recorded
        /// calls from one test never reach another.
        /// </summary>
        private SensitiveDataPropertyChecker sut;
        private IMessageBoxOutput messageBoxOutput;

        [SetUp]
        public void SetUp()
        {
            this.messageBoxOutput = MockRepository.GenerateMock<IMessageBoxOutput>();
            this.sut = new SensitiveDataPropertyChecker(this.messageBoxOutput);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Message_Box_Output_Throws_Exception()
        {
            // Passes only if the constructor throws ArgumentNullException for a null output; no
            // assertion follows because the attribute is the assertion.
            this.sut = new SensitiveDataPropertyChecker(null);
        }

        [Test]
        public void Test_Check_Does_Nothing_With_Innappropriate_Property()
        {
            var originalHash = PropertyHashHelper.GetTestPropertyDictionary();
            var updatingHash = PropertyHashHelper.GetTestPropertyHash();

            // The property name is not the sensitive-data option, so even if values differed the
            // checker must neither prompt nor touch the updating hash.
            this.sut.CheckPropertyAndTakeActionIfNeccessary(originalHash, updatingHash, "Enable_Something_Else");

            this.messageBoxOutput.AssertWasNotCalled(m => m.ShowMessage(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<Buttons>.Is.Anything, Arg<Icons>.Is.Anything));
            PropertyHashHelper.TestDictionaryIsEqualToPropertyHash(originalHash, updatingHash);
        }

        [Test]
        public void Test_Check_Does_Nothing_When_Property_Not_Changed()
        {
            var originalHash = PropertyHashHelper.GetTestPropertyDictionary();
            var updatingHash = PropertyHashHelper.GetTestPropertyHash();

            // No entry is overridden, so the option holds the same helper value on both sides,
            // which counts as unchanged.
            this.sut.CheckPropertyAndTakeActionIfNeccessary(originalHash, updatingHash, SensitiveDataOptionName);

            this.messageBoxOutput.AssertWasNotCalled(m => m.ShowMessage(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<Buttons>.Is.Anything, Arg<Icons>.Is.Anything));
            PropertyHashHelper.TestDictionaryIsEqualToPropertyHash(originalHash, updatingHash);
        }

        [Test]
        public void Test_Check_Does_Nothing_When_Sensitive_Data_Has_Changed_To_No()
        {
            var originalHash = PropertyHashHelper.GetTestPropertyDictionary();
            // YES in the original and NO in the update means sensitive data is being turned off,
            // which must pass silently and keep NO.
            originalHash[SensitiveDataOptionName] = "YES";
            var updatingHash = PropertyHashHelper.GetTestPropertyHash();
            updatingHash[SensitiveDataOptionName] = "NO";
            var expectedResultHash = PropertyHashHelper.GetTestPropertyHash();
            expectedResultHash[SensitiveDataOptionName] = "NO";

            this.sut.CheckPropertyAndTakeActionIfNeccessary(originalHash, updatingHash, SensitiveDataOptionName);

            this.messageBoxOutput.AssertWasNotCalled(m => m.ShowMessage(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<Buttons>.Is.Anything, Arg<Icons>.Is.Anything));

            // Checks that the updating hash was not reset to the original values after the silent
            // change.
            PropertyHashHelper.TestDictionaryIsNotEqualToPropertyHash(originalHash, updatingHash);
            PropertyHashHelper.Test_Property_Hashes_Are_Equal(updatingHash, expectedResultHash);
        }

        [Test]
        public void Test_Check_Takes_Action_When_Sensitive_Data_Is_Changed_To_Yes_But_Reverts_When_Cancelled_By_User()
        {
            var originalHash = PropertyHashHelper.GetTestPropertyDictionary();
            originalHash[SensitiveDataOptionName] = "NO";
            var updatingHash = PropertyHashHelper.GetTestPropertyHash();
            updatingHash[SensitiveDataOptionName] = "YES";

            // Scripting a NO answer simulates the user cancelling the warning.
            this.messageBoxOutput.Expect(m => m.ShowMessage(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<Buttons>.Is.Anything, Arg<Icons>.Is.Anything))
                .Return(MessageBoxResult.NO);


            this.sut.CheckPropertyAndTakeActionIfNeccessary(originalHash, updatingHash, SensitiveDataOptionName);

            this.messageBoxOutput.AssertWasCalled(m => m.ShowMessage(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<Buttons>.Is.Anything, Arg<Icons>.Is.Anything));
            // The first recorded call's arguments, where index 2 is the buttons and index 3 the
            // icon, following ShowMessage's parameter order.
            var args = this.messageBoxOutput.GetArgumentsForCallsMadeOn(m => m.ShowMessage(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<Buttons>.Is.Anything, Arg<Icons>.Is.Anything))[0];
            Assert.AreEqual(args[2], Buttons.YesNo);
            Assert.AreEqual(args[3], Icons.WARNING);

            // After cancelling, the updating hash should match the original again, so the option
            // is back to NO.
            PropertyHashHelper.TestDictionaryIsEqualToPropertyHash(originalHash, updatingHash);
            Assert.AreEqual(updatingHash[SensitiveDataOptionName].ToString(), "NO");
        }

        [Test]
        public void Test_Check_Takes_Action_When_Sensitive_Data_Is_Changed_To_Yes_And_Proceeeds_When_User_Accepts()
        {
            var originalHash = PropertyHashHelper.GetTestPropertyDictionary();
            originalHash[SensitiveDataOptionName] = "NO";
            var updatingHash = PropertyHashHelper.GetTestPropertyHash();
            updatingHash[SensitiveDataOptionName] = "YES";

            // Scripting a YES answer simulates the user accepting the warning.
            this.messageBoxOutput.Expect(m => m.ShowMessage(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<Buttons>.Is.Anything, Arg<Icons>.Is.Anything))
                .Return(MessageBoxResult.YES);


            this.sut.CheckPropertyAndTakeActionIfNeccessary(originalHash, updatingHash, SensitiveDataOptionName);

            this.messageBoxOutput.AssertWasCalled(m => m.ShowMessage(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<Buttons>.Is.Anything, Arg<Icons>.Is.Anything));
            var args = this.messageBoxOutput.GetArgumentsForCallsMadeOn(m => m.ShowMessage(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<Buttons>.Is.Anything, Arg<Icons>.Is.Anything))[0];
            Assert.AreEqual(args[2], Buttons.YesNo);
            Assert.AreEqual(args[3], Icons.WARNING);

            // Accepting keeps the change, so the updating hash still differs from the original and
            // holds YES.
            PropertyHashHelper.TestDictionaryIsNotEqualToPropertyHash(originalHash, updatingHash);
            Assert.AreEqual(updatingHash[SensitiveDataOptionName].ToString(), "YES");
        }
    }
}
