/*
 * Context-specification NUnit tests for NavImport, driven through Rhino Mocks. The base context
 * gives the sut a mocked transport provider and a mocked email parser, and the parser mock fills
 * the message object with a fixed iREM document whenever it is handed the payload "data". act
 * starts the sut, raises the provider's OnReceive with "data", then stops it. Each subclass varies
 * one condition by overriding agent options, the parser setup, the OnMessageParsed handler or the
 * acknowledgement address. The tests then check Send and Commit calls and the agent's success or
 * failure counts.
 */
using System;
using GalraNo.Core;
using GalraNo.Core.Extensions;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTests.Interfaces.Common.IremMessages;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    /// <summary>
    /// Base context: every derived class inherits this setup and act, plus the virtual hooks it
    /// overrides.
    /// </summary>
    public class When_using_NavImport : AgentBasedTestContext<NavImport>
    {
        public override void setupContext()
        {
            base.setupContext();

            // Both mocks are configured before the sut is built, because the constructor receives
            // the mocked instances themselves.
            SetupMockNavEmailParser();
            SetupTransportProviderMocks();

            sut = new NavImport(AgentInfo, Mocked<ITransportProvider>(), Mocked<INavEmailParser>());
            // The handler supplies the reply that NavImport turns into an acknowledgement;
            // subclasses change the reply by overriding HandleSutMessageParsed.
            sut.OnMessageParsed += sut_OnMessageParsed;
        }

        protected virtual void SetupMockNavEmailParser()
        {
            // The argument constraint matches only the payload "data", which is what act raises.
            // The Do callback writes the iREM XML into whatever EZiREM the sut passes in, standing
            // in for real parsing.
            Mocked<INavEmailParser>()
                .Expect(p => p.Parse(Arg<EZiREM>.Is.Anything, Arg<string>.Is.Equal("data")))
                .Do(new Action<EZiREM, string>((x, y) => x.LoadXml(GetIremXml())));
        }

        protected virtual void SetupTransportProviderMocks()
        {
            var provider = Mocked<ITransportProvider>();
            // These expectations record Commit, Start and Stop so later AssertWasCalled checks can
            // pass on the shared mock.
            provider.Expect(tp => tp.Commit());
            provider.Expect(tp => tp.Start());
            provider.Expect(tp => tp.Stop());
        }

        /// <summary>
        /// Private forwarder, so derived classes change behaviour by overriding the virtual method
        /// below, not this subscription.
        /// </summary>
        private void sut_OnMessageParsed(object sender, MessageParsedEventArgs e)
        {
            HandleSutMessageParsed(sender, e);
        }

        protected virtual void HandleSutMessageParsed(object sender, MessageParsedEventArgs e)
        {
            // An ACK carrying responseCode SUCCESS; with it, the successful-case test expects the
            // mail body "OK".
            e.response.LoadXml("<iREM><header><purpose>ACK</purpose></header><ack><responseCode>SUCCESS</responseCode><responseText>response</responseText></ack></iREM>");
        }

        public override void act()
        {
            sut.Start();
            
            // Rhino Mocks' Raise with a null subscription fires the handlers attached to
            // OnReceive, passing this as sender and a ProviderEventArgs whose first value is
            // "data" and second is empty.
            Mocked<ITransportProvider>().Raise(e => e.OnReceive += null, this, new ProviderEventArgs("data", ""));

            sut.Stop();
        }

        protected string GetIremXml()
        {
            // FormatString puts SendAcknowledgementTo into {0}, so an empty override leaves an
            // empty sendAcknowledgementTo element. The signatureId sig1234 is what the
            // acknowledgement subject is checked against.
            return @"<iREM version='5.8' minorVersion='1.0'><header><purpose>NotificationOfDocumentAvailability</purpose></header>
                        <documentAvailabilityNotification>
                        <recipients>
                            <emailTo>to@to.com</emailTo>
                        </recipients>
                        <emailFrom>from@from.com</emailFrom>
                        <documentIds><documentId>123</documentId></documentIds>
                        <recommendedRegistryId>456.789</recommendedRegistryId>
                        <sendAcknowledgementTo>{0}</sendAcknowledgementTo>
                        <signatureId>sig1234</signatureId>
                    </documentAvailabilityNotification></iREM>".FormatString(SendAcknowledgementTo);
        }

        /// <summary>
        /// Virtual so a context can blank the recipient and check that no mail goes out.
        /// </summary>
        protected virtual string SendAcknowledgementTo { get { return "ack@ack.com"; } }
    }

    public class When_SendAcknowledgementTo_not_in_NavMessage : When_using_NavImport
    {
        /// <summary>
        /// Empty address, even though the sending-address option is set below, so only the missing
        /// recipient can explain the absence of a Send call.
        /// </summary>
        protected override string SendAcknowledgementTo { get { return String.Empty; } }

        protected override void SetAgentOptions()
        {
            AgentInfo.Options["Acknowledgement_Email_Sending_Address"] = new NGValue("from@from.com");
        }

        [Test]
        public void Should_not_send_Acknowledgement()
        {
            // Anything as the constraint makes this fail on any Send call, whatever its payload.
            Mocked<ITransportProvider>().AssertWasNotCalled(tp=>tp.Send(Arg<string>.Is.Anything));
        }
    }

    /// <summary>
    /// Overrides no options, so the acknowledgement sending address stays unset while the recipient
    /// address is present.
    /// </summary>
    public class When_Acknowledgement_Email_Sending_Address_option_not_set  : When_using_NavImport
    {
        [Test]
        public void Should_not_send_acknowledgement()
        {
            Mocked<ITransportProvider>().AssertWasNotCalled(tp => tp.Send(Arg<string>.Is.Anything));
        }
    }

    public class When_processing_successful_Nav : When_using_NavImport
    {
        #region Context Setup

        protected override void SetAgentOptions()
        {
            base.SetAgentOptions();
            // Gives the acknowledgement a From address; the Send test below expects exactly this
            // value.
            AgentInfo.Options["Acknowledgement_Email_Sending_Address"] = new NGValue("from@from.com");
        }

        #endregion


        public override void act()
        {
            sut.Start();

            Mocked<ITransportProvider>().Raise(e => e.OnReceive += null, this, new ProviderEventArgs("data", ""));

            sut.Stop();
        }

        [Test]
        public void Should_increase_Agent_success_count()
        {
            AgentInfo.AgentMetrics.SuccessCount.ShouldBeEqualTo(1);
        }

        [Test]
        public void Should_call_TransportProvider_Start()
        {
            Mocked<ITransportProvider>().AssertWasCalled(tp => tp.Start());
        }

        [Test]
        public void Should_call_TransportProvider_Stop()
        {
            Mocked<ITransportProvider>().AssertWasCalled(tp => tp.Stop());
        }

        [Test]
        public void Should_call_TransportProvider_Commit()
        {
            Mocked<ITransportProvider>().AssertWasCalled(tp => tp.Commit());
        }

        [Test]
        public void Should_call_TransportProvider_Send_with_MailMessage_response()
        {
            // Each entry holds the arguments of one Send call, so arg[0][0] is the serialized
            // SmtpMailMessage from the first call.
            var arg = Mocked<ITransportProvider>().GetArgumentsForCallsMadeOn(tp => tp.Send(Arg<string>.Is.Anything));
            var mailMsg = arg[0][0] as String;
            var smtpMsg = mailMsg.Deserialize<SmtpMailMessage>();

            smtpMsg.Body.ShouldBeEqualTo("OK");
            smtpMsg.From.ShouldBeEqualTo("from@from.com");
            smtpMsg.To.ShouldBeEqualTo(SendAcknowledgementTo);
            // The subject is the fixed prefix followed by the signatureId from the iREM, giving
            // "XDS Acknowledgement: sig1234".
            smtpMsg.Subject.ShouldBeEqualTo("XDS Acknowledgement: sig1234");
        }

        [Test]
        public void Should_use_NavEmailParser_to_Parse_Nav()
        {
            Mocked<INavEmailParser>().AssertWasCalled(nep=>nep.Parse(Arg<EZiREM>.Is.Anything,Arg<string>.Is.Anything));
        }
    }

    public class When_NavImport_cant_parse_message : When_using_NavImport
    {
        /// <summary>
        /// Set only by this class's handler, so it stays false unless a parsed message is raised.
        /// </summary>
        private bool onMessageParsedWasCalled;

        protected override void SetAgentOptions()
        {
            base.SetAgentOptions();
            // With this option set, the test below expects Commit even though the message fails to
            // parse.
            AgentInfo.Options["Always_Delete_Original_Message"] = new NGValue("Yes");
        }

        public override void setupContext()
        {
            // The base setup has already built a sut; it is replaced here so the new instance is
            // wired to this class's handler.
            base.setupContext();

            var m = Mocked<ITransportProvider>();
            m.Expect(tp => tp.Commit()); 

            sut = new NavImport(AgentInfo, m, Mocked<INavEmailParser>());
            sut.OnMessageParsed += sut_OnMessageParsed;
        }

        /// <summary>
        /// The base handler is private, so this separate method is the one bound by the
        /// subscription above.
        /// </summary>
        void sut_OnMessageParsed(object sender, MessageParsedEventArgs e)
        {
            onMessageParsedWasCalled = true;
        }

        protected override void SetupMockNavEmailParser()
        {
            // Stub rather than Expect: Parse throws for "data", so the message never reaches
            // OnMessageParsed.
            Mocked<INavEmailParser>().Stub(p => p.Parse(Arg<EZiREM>.Is.Anything, Arg<string>.Is.Equal("data"))).Throw(new Exception("An exception occurred."));
        }

        public override void act()
        {
            sut.Start();

            Mocked<ITransportProvider>().Raise(e => e.OnReceive += null, this, new ProviderEventArgs("data", ""));

            sut.Stop();
        }
        
        [Test]
        public void Should_not_fire_OnMessageParsed()
        {
            onMessageParsedWasCalled.ShouldBeFalse();
        }

        [Test]
        public void Should_call_transport_commit_because_option_set()
        {
            Mocked<ITransportProvider>().AssertWasCalled(tp => tp.Commit());
        }

        [Test]
        public void Should_increase_Agent_failure_count()
        {
            // The parse exception must count as exactly one failure for the single message raised.
            AgentInfo.AgentMetrics.FailedCount.ShouldBeEqualTo(1);
        }
    }

    public class When_NavImport_OnMessageParsedEventHandler_throws_exception : When_using_NavImport
    {
        protected override void SetAgentOptions()
        {
            base.SetAgentOptions();
            AgentInfo.Options["Always_Delete_Original_Message"] = new NGValue("Yes");
            AgentInfo.Options["Acknowledgement_Email_Sending_Address"] = new NGValue("from@from.com");
        }

        public override void setupContext()
        {
            base.setupContext();

            var m = Mocked<ITransportProvider>();
            m.Expect(tp => tp.Commit()); 

            // Mocked<ITransportProvider>() here is the same instance as m, so the Commit
            // expectation applies to it.
            sut = new NavImport(AgentInfo, Mocked<ITransportProvider>(), Mocked<INavEmailParser>());
            sut.OnMessageParsed += sut_OnMessageParsed;
        }

        void sut_OnMessageParsed(object sender, MessageParsedEventArgs e)
        {
            // The reply has a responseText but no responseCode, and the handler then throws after
            // filling it in.
            e.response.LoadXml("<iREM><header><purpose>ACK</purpose></header><ack><responseText>response</responseText></ack></iREM>");
            throw new Exception("message");
        }

        public override void act()
        {
            sut.Start();

            Mocked<ITransportProvider>().Raise(e => e.OnReceive += null, this, new ProviderEventArgs("data", ""));

            sut.Stop();
        }

        [Test]
        public void Should_call_transport_commit_because_option_set()
        {
            Mocked<ITransportProvider>().AssertWasCalled(tp => tp.Commit());
        }

        [Test]
        public void Should_increase_Agent_failure_count()
        {
            AgentInfo.AgentMetrics.FailedCount.ShouldBeEqualTo(1);
        }

        [Test]
        public void Should_send_NOT_OK_acknowledgement_with_reason()
        {
            var arg = Mocked<ITransportProvider>().GetArgumentsForCallsMadeOn(tp => tp.Send(Arg<string>.Is.Anything));
            var mailMsg = arg[0][0] as String;
            var smtpMsg = mailMsg.Deserialize<SmtpMailMessage>();

            smtpMsg.To.ShouldBeEqualTo(SendAcknowledgementTo);
            smtpMsg.From.ShouldBeEqualTo("from@from.com");
            smtpMsg.Subject.ShouldBeEqualTo("XDS Acknowledgement: {0}".FormatString("sig1234"));
            // Trace: "NOT OK", a blank line, the responseText "response", then the exception
            // message "message", joined by \n.
            smtpMsg.Body.ShouldBeEqualTo("NOT OK\n\nresponse\nmessage");
        }

    }
}
