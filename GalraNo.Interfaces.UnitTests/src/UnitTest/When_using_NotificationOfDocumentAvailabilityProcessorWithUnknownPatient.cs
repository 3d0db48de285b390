/*
 * Fixture for a notification whose patient does not exist in the database, because the last name
 * is a new GUID. The first test checks that the document's person ID is left as an empty GUID. The
 * second checks that one workflow notification is posted, and that its description contains the
 * text saying the patient does not belong to this organization.
 */
using System;
using System.Collections.Generic;
using Mocks = Rhino.Mocks.MockRepository;
using NUnit.Framework;
using GalraNo.Core.Xml;

using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Controls.DocumentStatus;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Common.WorkflowNotification;
using GalraNo.Hie.Gateway.Contracts.Common.DataContracts;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;

namespace GalraNo.Interfaces.UnitTest
{
    [TestFixture]
    public class When_using_NotificationOfDocumentAvailabilityProcessorWithUnknownPatient : When_using_NotificationOfDocumentAvailabilityProcessorBase
    {
        protected override XdsPatient GetXdsPatient()
        {
            // Only the last name differs from the matched-patient fixture, and no patient is
            // added, so no lookup can succeed.
            return new XdsPatient("1", "NotificationOfDocumentAvailability", Guid.NewGuid().ToString(),
                                  DateTime.Now, "M") { Address = new Address("line", "city", "state", "zip") };
        }

        [Test]
        public void Should_Have_EmptyGuid_Patient()
        {
            // An unmatched patient is expected to leave the person ID as an empty GUID rather than
            // missing or invalid.
            Assert.That(iRem.GetNodeGuid("/iREM/demographics/patientInfo/ids/ngPersonID"), Is.EqualTo(Guid.Empty));
        }

        [Test]
        public void Should_PostNotification_For_UnknownPatient()
        {
            var workFlowWrappers = AgentInfo.WorkflowWrapperList as List<WorkflowWrapper>;
            Assert.That(workFlowWrappers.Count, Is.EqualTo(1));
            // The single notification must carry the text that marks the patient as unknown to
            // this organization.
            Assert.That(workFlowWrappers[0].WorkflowDescription, Contains.Substring("This patient is not a patient of this organization"));
        }
    }    
}
