/*
 * Fixture for the case where the document notification names a patient who already exists. After
 * the base setup, a patient is added under the test last name with the same first name that
 * GetXdsPatient returns. The tests then check that the document carries that patient's person ID
 * and that exactly one workflow notification was posted. TearDown removes the added patient by ID.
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
using GalraNo.Data;
using GalraNo.Hie.Gateway.Contracts.Common.DataContracts;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.OperationContracts;

namespace GalraNo.Interfaces.UnitTest
{
    [TestFixture]
    public class When_using_NotificationOfDocumentAvailabilityProcessorWithMatchedPatient : When_using_NotificationOfDocumentAvailabilityProcessorBase
    {
        private Guid personId;
        /// <summary>
        /// The base setup runs first, then the patient record is added, and its ID is kept for the
        /// assertions and for TearDown.
        /// </summary>
        public override void setupContext()
        {
            base.setupContext();
            //Add to test database - PatIDTrace and Person
            personId = DBHelpers.AddPatient(AgentInfo, Helpers.LastName, "NotificationOfDocumentAvailability", false);
        }

        protected override XdsPatient GetXdsPatient()
        {
            // First and last name match the patient added in setupContext, and the address is
            // filled with fixed placeholder values.
            return new XdsPatient("1", "NotificationOfDocumentAvailability", Helpers.LastName,
                                  DateTime.Now, "M") { Address = new Address("line", "city", "state", "zip") };
        }

        [TearDown]
        public void TearDown()
        {
            DBHelpers.RemovePatient(personId);
        }

        [Test]
        public void Should_Populate_IREM_For_PatientId()
        {
            Assert.That(iRem.GetNodeGuid("/iREM/demographics/patientInfo/ids/ngPersonID"), Is.EqualTo(personId));
        }

        [Test]
        public void Should_PostNotification_For_Patient()
        {
            // The wrapper list is cast to a concrete list to count the posted notifications;
            // exactly one is expected.
            Assert.That((AgentInfo.WorkflowWrapperList as List<WorkflowWrapper>).Count, Is.EqualTo(1));
        }
    }    
}
