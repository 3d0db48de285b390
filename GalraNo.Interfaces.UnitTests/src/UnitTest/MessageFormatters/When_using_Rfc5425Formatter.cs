/*
 * Tests how Rfc5425MessageFormatter splits a stream of octet-counted frames: decimal digits, one
 * space, then that many characters. Each fixture supplies fragments in SetupStreamMessages. The
 * shared Act appends them one by one to a single buffer and calls Deserialize after each one,
 * collecting every completed message. Tests then check the collected messages, the text left in
 * the buffer, or the exception caught.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using GalraNo.Interfaces.TransportLayer.MessageFormatters;
using NUnit.Framework;
using GalraNo.Interfaces.TransportLayer.DateFormatters;
using Rhino.Mocks;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.Common;
using System.IO;

namespace GalraNo.Interfaces.UnitTest.MessageFormatters
{
    public abstract class When_deserializing_messages_with_Rfc5425Formatter
    {
        protected Rfc5425MessageFormatter sut;
        protected List<string> inputMessages;
        protected List<string> processedMessages;
        protected StringBuilder buffer;
        protected Exception Exception;

        public abstract void SetupStreamMessages();

        [SetUp]
        public void Setup()
        {
            sut = new Rfc5425MessageFormatter();
            buffer = new StringBuilder();
            processedMessages = new List<string>();
            inputMessages = new List<string>();

            SetupStreamMessages();

            Act();
        }
        
        /// <summary>
        /// The exception is caught and stored rather than left to propagate, so tests can check its
        /// type and message. The first throw stops processing the remaining fragments.
        /// </summary>
        public virtual void Act()
        {
            try
            {
                string parsedMessage;
                foreach (string aFrame in inputMessages)
                {
                    buffer.Append(aFrame);
                    if (sut.Deserialize(buffer, out parsedMessage))
                        processedMessages.Add(parsedMessage);
                }
            }
            catch (Exception ex)
            {
                Exception = ex;
            }
        }
    }
    
    [TestFixture]
    public class When_rfc5425Message_fits_in_frame : When_deserializing_messages_with_Rfc5425Formatter
    {
        public override void SetupStreamMessages()
        {
            // Example: "5 abcde4ab" gives "abcde". The partial next frame "4ab" stays in the
            // buffer because its length prefix is not yet followed by a space.
            inputMessages.Add("5 abcde4ab");
        }

        [Test]
        public void Should_process_1_message()
        {
            Assert.That(processedMessages, Has.Count.EqualTo(1));
            Assert.That(processedMessages[0], Is.EqualTo("abcde"));
        }

        [Test]
        public void Should_have_correct_remainder()
        {
            Assert.That(buffer.ToString(), Is.EqualTo("4ab"));
        }
    }

    [TestFixture]
    public class When_rfc5425Message_spans_accross_frames : When_deserializing_messages_with_Rfc5425Formatter
    {
        public override void SetupStreamMessages()
        {
            // The prefix promises 12 characters but only 5 arrive at first. The message should
            // complete only after "fghijkl" brings the total to 12, leaving the buffer empty.
            inputMessages.Add("12 abcde");
            inputMessages.Add("fghijkl");
        }

        [Test]
        public void Should_process_1_message()
        {
            Assert.That(processedMessages, Has.Count.EqualTo(1));
            Assert.That(processedMessages[0], Is.EqualTo("abcdefghijkl"));
        }

        [Test]
        public void Should_have_correct_remainder()
        {
            Assert.That(buffer.ToString(), Is.EqualTo(string.Empty));
        }
    }

    [TestFixture]
    public class When_rfc5425MessageLength_spans_accross_frames : When_deserializing_messages_with_Rfc5425Formatter
    {
        public override void SetupStreamMessages()
        {
            // The length digits are split across fragments. "1" then "0 " form 10, and "abc" plus
            // "defghij" supply the 10 characters. The trailing "5" and the later " a" begin a
            // frame that stays incomplete.
            inputMessages.Add("1");
            inputMessages.Add("0 abc");
            inputMessages.Add("defghij5");
            inputMessages.Add(" a");
        }

        [Test]
        public void Should_process_1_message()
        {
            Assert.That(processedMessages, Has.Count.EqualTo(1));
            Assert.That(processedMessages[0], Is.EqualTo("abcdefghij"));
        }

        [Test]
        public void Should_have_correct_remainder()
        {
            Assert.That(buffer.ToString(), Is.EqualTo("5 a"));
        }
    }

    [TestFixture]
    public class When_rfc5425MessageLength_is_too_long : When_deserializing_messages_with_Rfc5425Formatter
    {
        public override void SetupStreamMessages()
        {
            // The digits build up to "10234562345467" with no space. The formatter is expected to
            // reject the length as too large rather than keep waiting.
            inputMessages.Add("1");
            inputMessages.Add("023456");
            inputMessages.Add("2345467");
        }

        [Test]
        public void Should_throw_InvalidDataException()
        {
            Assert.That(Exception, Is.TypeOf(typeof(InvalidDataException)));
            InvalidDataException ex1 = Exception as InvalidDataException;
            Assert.That(ex1.Message, Is.EqualTo("Payload too large"));
        }
    }

    [TestFixture]
    public class When_rfc5425Message_invalid : When_deserializing_messages_with_Rfc5425Formatter
    {
        public override void SetupStreamMessages()
        {
            // A non-digit appears before the separating space, so the prefix cannot be read as a
            // length and should be rejected as a bad format.
            inputMessages.Add("12abc ");
        }

        [Test]
        public void Should_throw_InvalidDataException()
        {
            Assert.That(Exception, Is.TypeOf(typeof(InvalidDataException)));
            InvalidDataException ex1 = Exception as InvalidDataException;
            Assert.That(ex1.Message, Is.EqualTo("Invalid format"));
        }
    }
}
