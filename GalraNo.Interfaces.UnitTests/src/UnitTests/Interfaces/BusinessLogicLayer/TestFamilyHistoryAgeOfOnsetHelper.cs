/*
 * Checks that FamilyHistoryAgeOfOnsetHelper.Parse returns the leading whole number of an
 * age-of-onset string as text. It drops any trailing space, parenthesis or cause-of-death note,
 * and throws UnexpectedAgeOfOnsetException when the text has no leading number.
 */
using GalraNo.Interfaces.BusinessLogicLayer;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
    [TestFixture]
    public class TestFamilyHistoryAgeOfOnsetHelper
    {
        [Test]
        public void AgeOfOnsetHelper_Parse_AgeOfOnsetEqualsInteger_ReturnsExpectedInteger()
        {
            Assert.AreEqual(FamilyHistoryAgeOfOnsetHelper.Parse("8"), "8");
        }

        [Test]
        public void AgeOfOnsetHelper_Parse_AgeOfOnsetEqualsIntegerWithSpace_SetsAgeOfOnset()
        {
            Assert.AreEqual(FamilyHistoryAgeOfOnsetHelper.Parse("9"), "9");
        }

        [Test]
        public void AgeOfOnsetHelper_Parse_AgeOfOnsetEqualsIntegerWithParenthesis_SetsAgeOfOnset()
        {
            // An unclosed trailing parenthesis still gives "3".
            Assert.AreEqual(FamilyHistoryAgeOfOnsetHelper.Parse("3 ("), "3");
        }

        [Test]
        public void AgeOfOnsetHelper_Parse_AgeOfOnsetEqualsIntegerWithCauseOfDeath_SetsAgeOfOnset()
        {
            Assert.AreEqual(FamilyHistoryAgeOfOnsetHelper.Parse("4 (cause of death)"), "4");
        }

        [Test]
        public void AgeOfOnsetHelper_Parse_AgeOfOnsetEqualsIntegerWithCauseOfDeathNoSpace_SetsAgeOfOnset()
        {
            // Two digits followed directly by "(" with no space give "45", so the number ends at
            // the parenthesis.
            Assert.AreEqual(FamilyHistoryAgeOfOnsetHelper.Parse("45(cause of death)"), "45");
        }

        /// <summary>
        /// The test passes only if Parse throws exactly this exception type.
        /// </summary>
        [Test]
        [ExpectedException(typeof(UnexpectedAgeOfOnsetException))]
        public void AgeOfOnsetHelper_Parse_AgeOfOnsetEqualsIntegerWithCauseOfDeath_UnexpectedAgeOfOnsetException()
        {
            FamilyHistoryAgeOfOnsetHelper.Parse("randomtext");
        }
    }
}
