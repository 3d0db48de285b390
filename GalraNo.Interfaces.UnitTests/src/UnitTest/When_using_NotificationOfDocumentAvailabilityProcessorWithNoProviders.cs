/*
 * Fixture for a notification about an unknown patient where no recipients are configured. The
 * patient's last name is a new GUID, so no stored patient has it. SetProviders deletes the
 * referral recipients for two fixed addresses instead of adding any. The test expects one workflow
 * notification with no users to update.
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
    public class When_using_NotificationOfDocumentAvailabilityProcessorWithNoProviders : When_using_NotificationOfDocumentAvailabilityProcessorBase
    {
        protected override XdsPatient GetXdsPatient()
        {
            // A fresh GUID as the last name keeps this patient from matching any stored one.
            return new XdsPatient("1", "NotificationOfDocumentAvailability", Guid.NewGuid().ToString(),
                                  DateTime.Now, "M") { Address = new Address("line", "city", "state", "zip") };
        }

        protected override void SetProviders()
        {
            // Overrides the provider setup, so both recipients are removed rather than created
            // before processing.
            DBHelpers.RemoveReferralRecipients("receiver@galrano.com");
            DBHelpers.RemoveReferralRecipients("sender@galrano.com");
        }

        [Test]
        public void Should_NotHaveAnyUserToNotifyInWorkflow()
        {
            List<WorkflowWrapper> workFlowWrappers = AgentInfo.WorkflowWrapperList as List<WorkflowWrapper>;
            Assert.That(workFlowWrappers.Count, Is.EqualTo(1));
            // A notification is still posted, but with an empty list of users to update.
            Assert.That(workFlowWrappers[0].UsersToUpdate.Count, Is.EqualTo(0));
        }
    }        
}
