/*
 * Context-style tests of how MDNBusinessLogic.Process handles one MDN queue entry under different
 * delivery statuses and Ack_Query settings. The base context builds a Pending MDN queue entry
 * whose parameters carry a fresh sequence id and a terminate flag. It also mocks the gateway
 * service factory and the two services the factory hands out, expects a sequence termination and
 * constructs the sut, and act runs Process once. Subclasses first choose Ack_Query and then add
 * expectations for the status read, the status written back and, when acks are queried, the ack
 * query result. Each test verifies the expectations recorded on one mock.
 */
using GalraNo.Hie.Gateway.Contracts.MdnServices;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using Rhino.Mocks;
using NUnit.Framework;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.ServiceContracts;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Core;
using System;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
    public class When_Using_MDNBusinessLogic : AgentBasedTestContext<MDNBusinessLogic>
    {
        /// <summary>
        /// Shared with subclasses, which add expectations to these mocks in their own setupContext
        /// after calling the base.
        /// </summary>
        protected QueueEntry QueueEntry;
        protected string SequenceId;
        protected IHieGatewayServiceFactory HieGwServiceFactory;
        protected ISequenceAcknowledgementService SequenceAcknowledgementService;
        protected IGalraNoService GalraNoService;

        public override void setupContext()
        {
            base.setupContext();

            // A new GUID for each context, placed into the entry's parameters so every run uses
            // its own sequence.
            SequenceId = Guid.NewGuid().ToString();

            QueueEntryCollection queueEntryColl = new QueueEntryCollection(AgentInfo);
            QueueEntry = queueEntryColl.New();
            SetupQueueEntry();
            HieGwServiceFactory = Mocked<IHieGatewayServiceFactory>();
            AgentInfo.Options["Discovery_Service_Url"] = new NGValue("http://localhost");
            AgentInfo.Options["External_System_Name"] = new NGValue("");

            GalraNoService = Mocked<IGalraNoService>();
            SequenceAcknowledgementService = Mocked<ISequenceAcknowledgementService>();

            // Every context expects one termination call with any request, matching the
            // terminateSequence flag in the parameters; the Should_Terminate_Sequence tests check
            // this expectation.
            SequenceAcknowledgementService.Expect(s => s.TerminatreSequence(Arg<SequenceRequest>.Is.Anything));
            // The factory returns these mocks, so the service calls the sut makes through the
            // factory land on objects whose expectations the tests verify.
            HieGwServiceFactory.Expect(h => h.GetService<IGalraNoService>()).Return(GalraNoService);
            HieGwServiceFactory.Expect(h => h.GetService<ISequenceAcknowledgementService>()).Return(SequenceAcknowledgementService);
            // Built last, after the options and factory expectations exist; subclasses set
            // Ack_Query only after this point.
            sut = new MDNBusinessLogic(AgentInfo, HieGwServiceFactory);
        }

        protected void SetupQueueEntry()
        {
            QueueEntry.QueueID = Guid.NewGuid();
            QueueEntry.State = QueueEntryState.State.Pending.ToString();
            QueueEntry.Type = Purpose.MDN.ToString();
            QueueEntry.PracticeID = "0001";
            QueueEntry.EnterpriseID = "00001";
            QueueEntry.PersonID = Guid.NewGuid();
            // The {0} placeholder receives SequenceId, so seqId holds the GUID text and
            // terminateSequence is true.
            QueueEntry.Parameters = "<parameters><mdn><seqId>{0}</seqId><terminateSequence>true</terminateSequence></mdn></parameters>".FormatStr(SequenceId);
            QueueEntry.CreatedBy = 0;
            QueueEntry.ModifiedBy = QueueEntry.CreatedBy;
        }

        public override void act()
        {
            sut.Process(QueueEntry);
        }
    }

    public class When_Ack_Query_Disabled : When_Using_MDNBusinessLogic
    {
        public override void setupContext()
        {
            base.setupContext();
            // Set after the base has already constructed the sut with this AgentInfo.
            AgentInfo.Options["Ack_Query"] = new NGValue(false);
        }
    }

    public class When_Ack_Query_Enabled : When_Using_MDNBusinessLogic
    {
        public override void setupContext()
        {
            base.setupContext();
            AgentInfo.Options["Ack_Query"] = new NGValue(true);
        }
    }

    public class When_Initial_Status_Sent_While_Ack_Query_Enabled : When_Ack_Query_Enabled
    {
        public override void setupContext()
        {
            base.setupContext();

            // With Ack_Query on, the status read returns Sent, and the status written back is
            // expected to stay Sent.
            GalraNoService.Expect(n => n.GetDeliveryHieStatus(Arg<SequenceRequest>.Is.Anything)).Return(new GetDeliveryHieStatusResponse(ServiceStatus.OK) { MdnStatus = MdnStatus.Sent });
            // The statuses are compared as integers, so only their underlying numeric values have
            // to agree.
            GalraNoService.Expect(n => n.SetDeliveryHieSubSetStatus(Arg<SetDeliveryHieDocumentStatusRequest>.Matches(r => (int)r.MdnStatus == (int)MdnStatus.Sent))).Return(new SetDeliveryHieDocumentStatusResponse(ServiceStatus.OK));

            // The ack query reports Delivered; Should_Query_ForAck fails if this query is never
            // made.
            SequenceAcknowledgementService.Expect(s => s.QueryForAckStatus(Arg<SequenceRequest>.Is.Anything)).Return(new GetDeliveryHieStatusResponse(ServiceStatus.OK) { MdnStatus = MdnStatus.Delivered });
        }

        [Test]
        public void Should_Update_Status()
        {
            GalraNoService.VerifyAllExpectations();
        }

        [Test]
        public void Should_Query_ForAck()
        {
            // This verifies every expectation on the acknowledgement mock, both the ack query and
            // the termination, just as Should_Terminate_Sequence does.
            SequenceAcknowledgementService.VerifyAllExpectations();
        }

        [Test]
        public void Should_Terminate_Sequence()
        {
            SequenceAcknowledgementService.VerifyAllExpectations();
        }
    }

    public class When_Initial_Status_Sent_While_Ack_Query_Disabled : When_Ack_Query_Disabled
    {
        public override void setupContext()
        {
            base.setupContext();
            GalraNoService.Expect(n => n.GetDeliveryHieStatus(Arg<SequenceRequest>.Is.Anything)).Return(new GetDeliveryHieStatusResponse(ServiceStatus.OK) { MdnStatus = MdnStatus.Sent });
            // With Ack_Query off, the same Sent status is expected to be written back as Prepared
            // instead.
            GalraNoService.Expect(n => n.SetDeliveryHieSubSetStatus(Arg<SetDeliveryHieDocumentStatusRequest>.Matches(r => (int)r.MdnStatus == (int)MdnStatus.Prepared))).Return(new SetDeliveryHieDocumentStatusResponse(ServiceStatus.OK));
        }

        [Test]
        public void Should_Update_Status()
        {
            GalraNoService.VerifyAllExpectations();
        }

        [Test]
        public void Should_Terminate_Sequence()
        {
            SequenceAcknowledgementService.VerifyAllExpectations();
        }
    }

    public class When_Initial_Status_Failed_While_Ack_Query_Disabled : When_Ack_Query_Disabled
    {
        public override void setupContext()
        {
            base.setupContext();
            // Only the status read is expected here; no status write is set up, so verification
            // covers just that read and the termination.
            GalraNoService.Expect(n => n.GetDeliveryHieStatus(Arg<SequenceRequest>.Is.Anything)).Return(new GetDeliveryHieStatusResponse(ServiceStatus.OK) { MdnStatus = MdnStatus.Failed });
        }

        [Test]
        public void Should_Update_Status()
        {
            GalraNoService.VerifyAllExpectations();
        }

        [Test]
        public void Should_Terminate_Sequence()
        {
            SequenceAcknowledgementService.VerifyAllExpectations();
        }
    }

    public class When_Initial_Status_Delivered_While_Ack_Query_Disabled : When_Ack_Query_Disabled
    {
        public override void setupContext()
        {
            base.setupContext();
            // Only the Delivered status read is expected; as in the Failed case, no status write
            // is recorded for verification.
            GalraNoService.Expect(n => n.GetDeliveryHieStatus(Arg<SequenceRequest>.Is.Anything)).Return(new GetDeliveryHieStatusResponse(ServiceStatus.OK) { MdnStatus = MdnStatus.Delivered });
        }

        [Test]
        public void Should_Update_Status()
        {
            GalraNoService.VerifyAllExpectations();
        }

        [Test]
        public void Should_Terminate_Sequence()
        {
            SequenceAcknowledgementService.VerifyAllExpectations();
        }
    }
}
