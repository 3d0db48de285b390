/*
 * Tests an Rfc5425MessageFormatter wrapped around an Rfc5424MessageFormatter, treated as one
 * ChainedMessageFormatter, in both directions. The abstract fixture builds the chain in Setup and
 * then calls the subclass's SetMessage and Act, so every test method only checks state that is
 * already computed. Serializing should yield a syslog line with a length prefix in front.
 * Deserializing feeds fragments into one shared StringBuilder and should pull out the inner
 * payload, leaving unread text in the buffer.
 */
using System;
using System.Collections.Generic;
using System.Text;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.TransportLayer.MessageFormatters;
using GalraNo.Interfaces.TransportLayer.DateFormatters;
using GalraNo.Interfaces.TransportLayer;
using Rhino.Mocks;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTest.MessageFormatters
{
    [TestFixture]
    public abstract class When_using_ChainedMessageFormatter 
    {
        protected ChainedMessageFormatter sut;
        protected DateTime date;
        protected string hostName;
        protected string message;
        protected string result;

        protected abstract void SetMessage();
        protected abstract void Act();

        [SetUp]
        public virtual void Setup()
        {
            hostName = Utils.GetMachineName();

            var dvl =
                MockRepository.GenerateMock<IDateFormatter>();
            // The mock returns a fixed timestamp for any DateTime, so the expected strings can be
            // written out in full.
            dvl.Expect(d => d.ParseDate(Arg<DateTime>.Is.Anything)).Return("2003-10-11T22:14:15Z");
            sut = new Rfc5425MessageFormatter(new Rfc5424MessageFormatter(dvl));
            // SetMessage runs before Act because Act reads the input that SetMessage prepares.
            SetMessage();
            Act();
        }
    }

    [TestFixture]
    public class when_serializing_with_ChainedMessageFormatter : When_using_ChainedMessageFormatter
    {
        protected override void SetMessage()
        {
            message = "<AuditMessage>This is a test message</AuditMessage>";
        }

        protected override void Act()
        {
            result = Encoding.UTF8.GetString(sut.Serialize(message));
        }

        [Test]
        public void Should_serialize_message_using_entire_chain()
        {
            // The UTF-8 preamble (byte order mark) is expected between the header and the payload.
            string expected = "<85>1 2003-10-11T22:14:15Z " + hostName + " - - - - " + Encoding.UTF8.GetString(Encoding.UTF8.GetPreamble()) + "<AuditMessage>This is a test message</AuditMessage>";
            // The outer prefix is the UTF-8 byte count of the inner line, not its character count,
            // so a multi-byte preamble counts by its bytes.
            expected = Encoding.UTF8.GetBytes(expected).Length + " " + expected;

            Assert.AreEqual(result, expected);
        }
    }

    [TestFixture]
    public class when_deserializing_with_ChainedMessageFormatter : When_using_ChainedMessageFormatter
    {
        protected bool deserializedSuccessfully;
        protected StringBuilder buffer;
        protected List<string> inputMessages;
        protected List<string> processedMessages;

        [SetUp]
        public override void Setup()
        {
            // These collections must exist before base.Setup, because base.Setup calls SetMessage,
            // which adds to inputMessages.
            inputMessages = new List<string>();
            processedMessages = new List<string>();
            buffer = new StringBuilder();

            base.Setup();
        }

        protected override void SetMessage()
        {
            string amessage = "<85>1 2003-10-11T22:14:15Z " + hostName + " - - - - <AuditMessage>This is a test message</AuditMessage>";
            // The first fragment carries the full length prefix but only five characters of the
            // line. Deserialize should then report no message and keep the buffer for the next
            // fragment.
            inputMessages.Add(amessage.Length + " " + amessage.Substring(0, 5));
            // Three extra characters follow the framed line, so the buffer should keep them as a
            // remainder.
            inputMessages.Add(amessage.Substring(5) + "aaa");
        }

        protected override void Act()
        {
            string parsedMessage;
            foreach (string aFrame in inputMessages)
            {
                buffer.Append(aFrame);
                if (sut.Deserialize(buffer, out parsedMessage))
                    processedMessages.Add(parsedMessage);
            }
        }

        [Test]
        public void Should_deserialize_message_using_entire_chain()
        {
            Assert.That(processedMessages[0], Is.EqualTo("<AuditMessage>This is a test message</AuditMessage>"));            
        }

        [Test]
        public void Should_have_correct_remainder_in_the_buffer()
        {
            Assert.That(buffer.ToString(), Is.EqualTo("aaa"));            
        }
    }
}
