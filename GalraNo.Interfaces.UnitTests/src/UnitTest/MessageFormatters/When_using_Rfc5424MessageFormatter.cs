/*
 * Tests Rfc5424MessageFormatter alone, using a mocked date formatter so the header is predictable.
 * Serializing a plain string should give a syslog header: a fixed priority/version token, the
 * fixed timestamp, the machine name, four dash placeholders, the UTF-8 preamble and then the text.
 * Deserializing should succeed only when the payload is the expected markup. An invalid payload
 * should give false and return the whole input unchanged. The shared Setup builds the formatter
 * and then runs SetMessage and Act.
 */
using System;
using System.Text;
using GalraNo.Interfaces.TransportLayer.MessageFormatters;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.TransportLayer.DateFormatters;
using GalraNo.Interfaces.Common;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTest.MessageFormatters
{
    [TestFixture]
    public abstract class When_using_Rfc5424MessageFormatter
    {
        protected Rfc5424MessageFormatter sut;
        protected string message;
        protected string result;
        protected DateTime date;
        protected string hostName;

        protected abstract void Act();
        protected abstract void SetMessage();

        [SetUp]
        public virtual void Setup()
        {
            // The machine name fills the host field, so the expected strings depend on the machine
            // running the tests.
            hostName = Utils.GetMachineName();

            var dvl =
                MockRepository.GenerateMock<IDateFormatter>();
            // ParseDate is stubbed for any argument, so the real date never reaches the output.
            dvl.Expect(d => d.ParseDate(Arg<DateTime>.Is.Anything)).Return("2003-10-11T22:14:15Z");
            sut = new Rfc5424MessageFormatter(dvl);
            SetMessage();
            Act();
        }
    }

    [TestFixture]
    public class When_serializing_messages_with_Rfc5424MessageFormatter: When_using_Rfc5424MessageFormatter
    {
        protected override void SetMessage()
        {
            message = "This is a test message";
        }

        protected override void Act()
        {
            result = Encoding.UTF8.GetString(sut.Serialize(message));
        }

        [Test]
        public void Should_serialize_message_correctly()
        {
            // The preamble is turned into a string in the same way the result is, so both sides
            // compare as equal text.
            string expected = "<85>1 2003-10-11T22:14:15Z " + hostName + " - - - - " + Encoding.UTF8.GetString(Encoding.UTF8.GetPreamble()) + "This is a test message";
            Assert.That(result, Is.EqualTo(expected));
        }
    }

    [TestFixture]
    public class When_deserializing_valid_messages_with_Rfc5424MessageFormatter : When_using_Rfc5424MessageFormatter
    {
        private bool deserializedSuccessfully;

        protected override void SetMessage()
        {
            message = "<85>1 2003-10-11T22:14:15Z " + hostName + " - - - - " + Encoding.UTF8.GetString(Encoding.UTF8.GetPreamble()) + "<AuditMessage>This is a test message</AuditMessage>";
        }

        protected override void Act()
        {
            // The StringBuilder is built from the original message before the out parameter
            // overwrites the same field. The field then holds the extracted payload on success.
            deserializedSuccessfully = sut.Deserialize(new StringBuilder(message), out message);
        }

        [Test]
        public void Should_deserialize_successfully()
        {
            Assert.That(deserializedSuccessfully, Is.True);
        }

        [Test]
        public void Should_extract_the_message_correctly()
        {
            // On success, only the payload after the header and preamble should be returned.
            Assert.That(message, Is.EqualTo("<AuditMessage>This is a test message</AuditMessage>"));
        }
    }

    [TestFixture]
    public class When_deserializing_invalid_messages_with_Rfc5424MessageFormatter : When_using_Rfc5424MessageFormatter
    {
        private bool deserializedSuccessfully;

        protected override void SetMessage()
        {
            message = "<85>1 2003-10-11T22:14:15Z " + hostName + " - - - - " + Encoding.UTF8.GetString(Encoding.UTF8.GetPreamble()) + "This is a test message";
        }

        protected override void Act()
        {
            // The same reuse of the field applies here. After the call, message holds whatever
            // Deserialize wrote to its out parameter.
            deserializedSuccessfully = sut.Deserialize(new StringBuilder(message), out message);
        }

        [Test]
        public void Should_not_deserialize_successfully()
        {
            Assert.That(deserializedSuccessfully, Is.False);
        }

        [Test]
        public void Should_extract_the_message_correctly()
        {
            // On failure, the out value should equal the untouched input, header and preamble
            // included.
            string expected = "<85>1 2003-10-11T22:14:15Z " + hostName + " - - - - " + Encoding.UTF8.GetString(Encoding.UTF8.GetPreamble()) + "This is a test message";
            Assert.That(message, Is.EqualTo(expected));
        }
    }
}
