/*
 * Checks how CCDAlertsFormatter resolves FDB allergy IDs to coded allergens. A nested subclass
 * exposes the base class's protected GetPreferredAllergyCode and, through reflection, its
 * non-public GetFdbAllergyCodes. All tests share one instance, built on a CCD outbound AgentInfo.
 * Each test passes an allergy ID with two type IDs, checks how many FDB records come back, then
 * checks the preferred code's value, display name and coding system.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL.CDA;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    [TestFixture]
    public class TestCcdAlertFormatter
    {
        AgentInfo agentInfo;
        CcdAlertFormatterTest sut;

        /// <summary>
        /// Default setup
        /// </summary>
        [TestFixtureSetUp]
        public void Setup()
        {
            // Instantiate the agent
            this.agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName,
                new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null,
                AgentBehaviorInfo.DirectionEnum.Out, AgentBehaviorInfo.DTLFormatEnum.Ccd, AgentBehaviorInfo.ProcessingTypeEnum.Batched);

            // Created once and reused by every test in the fixture.
            sut = new CcdAlertFormatterTest(this.agentInfo);
        }

        /// <summary>
        /// Default teardown
        /// </summary>
        [TestFixtureTearDown]
        public void TearDown()
        {
            // Skips disposal if Setup failed before the agent existed.
            if (this.agentInfo == null)
            {
                return;
            }
            this.agentInfo.Dispose();
            this.agentInfo = null;
        }

        /// <summary>
        /// Subclassing gives the tests access to protected members without changing the production
        /// class.
        /// </summary>
        internal class CcdAlertFormatterTest : CCDAlertsFormatter
        {
            public CcdAlertFormatterTest(AgentInfo agentInfo)
                : base(agentInfo)
            {
            }

            internal CodingSystemCode GetAllergyCode(string fdbAllergyId, string ngTypeId)
            {
                // Passes ngTypeId straight through to the protected base method.
                return GetPreferredAllergyCode(fdbAllergyId, ngTypeId);
            }

            internal List<FdbAllergyContainer> GetAllAllergyCodes(string fdbAllergyId, string fdbTypeId)
            {
                // BaseType is CCDAlertsFormatter. The lookup asks for a non-public instance method
                // with exactly two string parameters, so a renamed method or changed signature
                // leaves method null and makes Invoke throw. Exceptions raised inside the base
                // method arrive wrapped in TargetInvocationException.
                var method = typeof(CcdAlertFormatterTest).BaseType.GetMethod("GetFdbAllergyCodes", BindingFlags.Instance | BindingFlags.NonPublic, null, new[] { typeof(string), typeof(string) }, null);
                return (List<FdbAllergyContainer>)method.Invoke(this, new object[] { fdbAllergyId, fdbTypeId });
            }
        }

        [Test]
        public void TestAllergyIngredient_RxNormLookup()
        {
            // The tuple items are the allergy ID, the fdbTypeId for GetAllAllergyCodes, the
            // ngTypeId for GetAllergyCode, the expected code and the expected display name.
            var allergyInfo = new Tuple<string, string, string, string, string>("1605", "104", "1", "161", "Acetaminophen");
            var fdbAllergyCodes = this.sut.GetAllAllergyCodes(allergyInfo.Item1, allergyInfo.Item2);
            Assert.That(fdbAllergyCodes.Count, Is.EqualTo(1));
            var preferredAllergyCode = this.sut.GetAllergyCode(allergyInfo.Item1, allergyInfo.Item3);
            Assert.That(preferredAllergyCode.Code, Is.EqualTo(allergyInfo.Item4));
            Assert.That(preferredAllergyCode.DisplayName, Is.EqualTo(allergyInfo.Item5));
            Assert.That(preferredAllergyCode.CodingSystem.Identifier, Is.EqualTo(CodingSystem.RxNorm.Identifier));
            Assert.That(preferredAllergyCode.CodingSystem.Name, Is.EqualTo(CodingSystem.RxNorm.Name));
        }

        [Test]
        public void TestAllergyIngredient_UniiLookup()
        {
            var allergyInfo = new Tuple<string, string, string, string, string>("10871", "104", "1", "568Z59H7ZJ", "ALMAGATE");
            var fdbAllergyCodes = this.sut.GetAllAllergyCodes(allergyInfo.Item1, allergyInfo.Item2);
            // Only a non-empty result is required here, and the display name is compared ignoring
            // case.
            Assert.That(fdbAllergyCodes.Count > 0);
            var preferredAllergyCode = this.sut.GetAllergyCode(allergyInfo.Item1, allergyInfo.Item3);
            Assert.That(preferredAllergyCode.DisplayName.Equals(allergyInfo.Item5, StringComparison.CurrentCultureIgnoreCase));
            Assert.That(preferredAllergyCode.CodingSystem.Identifier, Is.EqualTo(CodingSystem.Unii.Identifier));
            Assert.That(preferredAllergyCode.CodingSystem.Name, Is.EqualTo(CodingSystem.Unii.Name));
        }

        [Test]
        public void TestAllergyClass_NdfRtLookup()
        {
            // Uses type IDs 110 and 3 instead of 104 and 1, and expects an NDF-RT code rather than
            // an RxNorm or UNII one.
            var allergyInfo = new Tuple<string, string, string, string, string>("476", "110", "3", "N0000011281", "Penicillins");
            var fdbAllergyCodes = this.sut.GetAllAllergyCodes(allergyInfo.Item1, allergyInfo.Item2);
            Assert.That(fdbAllergyCodes.Count, Is.EqualTo(1));
            var preferredAllergyCode = this.sut.GetAllergyCode(allergyInfo.Item1, allergyInfo.Item3);
            Assert.That(preferredAllergyCode.Code, Is.EqualTo(allergyInfo.Item4));
            Assert.That(preferredAllergyCode.DisplayName, Is.EqualTo(allergyInfo.Item5));
            Assert.That(preferredAllergyCode.CodingSystem.Identifier, Is.EqualTo(CodingSystem.NdfRt.Identifier));
            Assert.That(preferredAllergyCode.CodingSystem.Name, Is.EqualTo(CodingSystem.NdfRt.Name));
        }

        [Test]
        public void TestAllergyIngredient_RxNormLookup_MultipleRecords_ChooseActiveOne()
        {
            var allergyInfo = new Tuple<string, string, string, string, string>("11274", "104", "1", "1300478", "Recombinant human hyaluronidase");
            var fdbAllergyCodes = this.sut.GetAllAllergyCodes(allergyInfo.Item1, allergyInfo.Item2);
            // Two FDB records exist for this ID, yet the preferred lookup must still return the
            // single expected RxNorm code.
            Assert.That(fdbAllergyCodes.Count, Is.EqualTo(2));
            var preferredAllergyCode = this.sut.GetAllergyCode(allergyInfo.Item1, allergyInfo.Item3);
            Assert.That(preferredAllergyCode.Code, Is.EqualTo(allergyInfo.Item4));
            Assert.That(preferredAllergyCode.DisplayName, Is.EqualTo(allergyInfo.Item5));
            Assert.That(preferredAllergyCode.CodingSystem.Identifier, Is.EqualTo(CodingSystem.RxNorm.Identifier));
            Assert.That(preferredAllergyCode.CodingSystem.Name, Is.EqualTo(CodingSystem.RxNorm.Name));
        }
    }

}
