/*
 * Checks the MessageTypeHelper category predicates, which take a Purpose member's name as a string
 * and report whether it belongs to a given message category. Each test pairs a name the predicate
 * must reject with one or more it must accept. The groupings asserted here are therefore what the
 * helpers are held to, and a change to any category must be reflected in these pairs.
 */
using GalraNo.Interfaces.Common;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Core
{
    [TestFixture]
    public class TestMessageTypeHelper
    {
        [Test]
        public void Test_Is_Lab_Type()
        {
            // The predicates take strings, so Purpose.ToString() supplies the exact member names
            // they compare against.
            Assert.IsFalse(MessageTypeHelper.IsLabType(Purpose.Cardiology.ToString()));
            Assert.IsTrue(MessageTypeHelper.IsLabType(Purpose.Labs.ToString()));
        }

        [Test]
        public void Test_Is_Longitudinal_Type()
        {
            Assert.IsFalse(MessageTypeHelper.IsLongitudinalType(Purpose.Medications.ToString()));
            Assert.IsFalse(MessageTypeHelper.IsLongitudinalType(Purpose.Labs.ToString()));
            // Both cardiac device follow-up members count as longitudinal, while Labs and
            // Medications do not.
            Assert.IsTrue(MessageTypeHelper.IsLongitudinalType(Purpose.CardiacDeviceFollowUp2.ToString()));
            Assert.IsTrue(MessageTypeHelper.IsLongitudinalType(Purpose.CardiacDeviceFollowUp.ToString()));
        }

        [Test]
        public void Test_Is_Allergy_Type()
        {
            Assert.IsFalse(MessageTypeHelper.IsAllergyType(Purpose.Referral.ToString()));
            // Cardiology is asserted as an allergy type and Referral is not, so moving either
            // member between groups breaks this test.
            Assert.IsTrue(MessageTypeHelper.IsAllergyType(Purpose.Cardiology.ToString()));
        }

        [Test]
        public void Test_Is_Document_Type()
        {
            Assert.IsFalse(MessageTypeHelper.IsDocumentType(Purpose.CardiacDeviceDischarge.ToString()));
            Assert.IsTrue(MessageTypeHelper.IsDocumentType(Purpose.Referral.ToString()));
        }

        [Test]
        public void Test_Is_Medication_Type()
        {
            Assert.IsFalse(MessageTypeHelper.IsMedicationType(Purpose.Immunizations.ToString()));
            Assert.IsTrue(MessageTypeHelper.IsMedicationType(Purpose.Medications.ToString()));
        }

        [Test]
        public void Test_Is_Cardiac_Devices_Type()
        {
            Assert.IsFalse(MessageTypeHelper.IsCardiacDevicesType(Purpose.Medications.ToString()));
            Assert.IsTrue(MessageTypeHelper.IsCardiacDevicesType(Purpose.CardiacDeviceDischarge.ToString()));
        }

        [Test]
        public void Test_Is_EPM_Document_Type()
        {
            Assert.IsFalse(MessageTypeHelper.IsEPMDocumentType(Purpose.Referral.ToString()));
            // HospitalDischargeSummary is accepted as an EPM document type, but the next test
            // rejects it as an HIE document type, so the two document groupings differ on at least
            // this member.
            Assert.IsTrue(MessageTypeHelper.IsEPMDocumentType(Purpose.HospitalDischargeSummary.ToString()));
        }

        [Test]
        public void Test_Is_Hie_Document_Type()
        {
            Assert.IsFalse(MessageTypeHelper.IsHieDocumentType(Purpose.HospitalDischargeSummary.ToString()));
            Assert.IsTrue(MessageTypeHelper.IsHieDocumentType(Purpose.ImagingResults.ToString()));
        }

        [Test]
        public void Test_Is_Immunization_Type()
        {
            Assert.IsFalse(MessageTypeHelper.IsImmunizationType(Purpose.ImagingResults.ToString()));
            Assert.IsFalse(MessageTypeHelper.IsImmunizationType(Purpose.Medications.ToString()));
            // MedicationHistory and CardiacDeviceFollowUp2 are asserted as immunization types,
            // while ImagingResults and Medications are not.
            Assert.IsTrue(MessageTypeHelper.IsImmunizationType(Purpose.MedicationHistory.ToString()));
            Assert.IsTrue(MessageTypeHelper.IsImmunizationType(Purpose.CardiacDeviceFollowUp2.ToString()));
        }

        [Test]
        public void Test_Is_VitalSigns_Type()
        {
            Assert.IsFalse(MessageTypeHelper.IsVitalSignsType(Purpose.Medications.ToString()));
            // Of the two names tried, only PhysicianOrder is accepted as a vital signs type.
            Assert.IsTrue(MessageTypeHelper.IsVitalSignsType(Purpose.PhysicianOrder.ToString()));
        }
    }
}
