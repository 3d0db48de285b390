/*
 * Pins down the shared alert behaviour through BaseAlertTest: recipient joining, ToString,
 * rate-limited Evaluate, XML round trip, Update from a template, mail-message building and Clone.
 * SetUp gives each test a new instance, so state set in one test never carries into the next. The
 * XML tests fix the exact element order id, name, alertType, fireRate, emails. The mail tests show
 * the AllowGalraNoEmails option deciding whether the galrano.com recipient stays.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using GalraNo.Interfaces.Common.EmailNotification;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Common.EmailNotification
{
	[TestFixture]
	public class TestAlert
	{
        /// <summary>
        /// Recreated by SetUp before every test.
        /// </summary>
        private BaseAlertTest sut;

		[SetUp]
		public void SetUp()
		{
            sut = new BaseAlertTest();
		}

		[Test]
		public void Test_Email_Recipients_String_With_No_Recipients()
		{
			// With no recipients assigned, the result may be either null or an empty string.
			string actual = sut.EmailRecipientsString();

			Assert.IsNullOrEmpty(actual);
		}

		[Test]
		public void Test_Email_Recipients_String_With_1_Recipient()
		{
			sut.EmailRecipients = new List<string> { "Johnny" };

            string actual = sut.EmailRecipientsString();

            Assert.AreEqual(actual, "Johnny");
		}

		[Test]
		public void Test_Email_Recipients_String_With_3_Recipient()
		{
            sut.EmailRecipients = new List<string> { "Johnny", "Albert", "Luigi" };

            string actual = sut.EmailRecipientsString();

            // Recipients are joined in list order with a semicolon and a space, and there is no
            // trailing separator.
            Assert.AreEqual(actual, "Johnny; Albert; Luigi");
		}

		[Test]
		public void Test_To_String()
		{
		    sut.Name = "MyAlertName";
		    sut.RateLimit = FireRateLimits.OneHour;
		    sut.EmailRecipients = new List<string> { "Phil" };

		    string alertString = sut.ToString();

		    // The expected format is the name, the alert type in parentheses, the rate limit as
		    // its enum name, two spaces, then the joined recipients.
		    Assert.AreEqual(alertString, "MyAlertName (baseAlert) E-mailRateLimit: OneHour  Recipients: " +
		                                 "Phil");
		}

	    [Test]
        public void Test_Evaluate_When_Time_Elapsed_Should_Yield_True()
        {
            // The last firing is set five minutes back, plus the ticks that pass before Evaluate
            // runs, so a five-minute limit counts as elapsed and Evaluate is true.
            sut.LastFiredTime = GetDateTimeFiveMinutesAgo();
            sut.RateLimit = FireRateLimits.FiveMinutes;
            Assert.IsTrue(sut.Evaluate());
        }

        [Test]
        public void Test_Evaluate_When_Time_Elapsed_Should_Yield_False()
        {
            // The last firing is 4 minutes 58 seconds back, so the five-minute limit has not
            // passed and Evaluate must be false.
            sut.LastFiredTime = GetDateTimeThatsLessThanFiveMinutesAgo();
            sut.RateLimit = FireRateLimits.FiveMinutes;
            Assert.IsFalse(sut.Evaluate());
        }

        [Test]
        public void Test_Serialize()
        {
            // A fixed Guid keeps the serialized id, and so the whole expected string, exact.
            sut.Id = new Guid("08c2d4b1-92dc-48d7-b63c-ac04328952d5");
            sut.Name = "Fizzy";
            sut.EmailRecipients = new List<string> {"Roger@ed.example", "Ed@roger.example"};

            var doc = new XmlDocument();
            XmlNode actual = sut.Serialize(doc);

            // RateLimit is never set, so fireRate serializes as 0. The recipients become one email
            // element each, in list order.
            Assert.AreEqual(actual.OuterXml,
                            "<alert><id>08c2d4b1-92dc-48d7-b63c-ac04328952d5</id>" +
                            "<name>Fizzy</name><alertType>baseAlert</alertType>" +
                            "<fireRate>0</fireRate><emails>" +
                            "<email>Roger@ed.example</email>" +
                            "<email>Ed@roger.example</email>" +
                            "</emails></alert>");
        }

        [Test]
        public void Test_Deserialize()
        {
            // fireRate is read back as a number, and the assertions expect 9 to map to
            // FifteenMinutes.
            string xml = "<alert><id>08c2d4b1-92dc-48d7-b63c-ac04328952d5</id>" +
                            "<name>Fizzy</name><alertType>baseAlert</alertType>" +
                            "<fireRate>9</fireRate><emails>" +
                            "<email>Roger@ed.example</email>" +
                            "<email>Ed@roger.example</email>" +
                            "</emails></alert>";

            var doc = new XmlDocument();
            doc.LoadXml(xml);
            // The string has no XML declaration, so FirstChild is the alert element itself.
            XmlNode node = doc.FirstChild;

            sut.Deserialize(node);

            Assert.AreEqual(sut.Id.ToString(), "08c2d4b1-92dc-48d7-b63c-ac04328952d5");
            Assert.AreEqual(sut.Name, "Fizzy");
            Assert.AreEqual(sut.AlertType, "baseAlert");
            Assert.AreEqual(sut.RateLimit, FireRateLimits.FifteenMinutes);
            Assert.AreEqual(sut.EmailRecipients.Count, 2);
            Assert.AreEqual(sut.EmailRecipients[0], "Roger@ed.example");
            Assert.AreEqual(sut.EmailRecipients[1], "Ed@roger.example");
        }

        [Test]
        public void Test_Update()
        {
            var template = new BaseAlertTest();
            template.Name = "Cork";
            template.RateLimit = FireRateLimits.FifteenMinutes;
            template.EmailRecipients = new List<string> { "biff" };

            sut.Name = "MyName";
            sut.RateLimit = FireRateLimits.ThreeHours;
            sut.EmailRecipients = new List<string>();

            // Update is expected to overwrite the name, rate limit and recipients with the
            // template's values, replacing the empty recipient list.
            sut.Update(template);

            Assert.AreEqual(sut.Name, "Cork");
            Assert.AreEqual(sut.RateLimit, FireRateLimits.FifteenMinutes);
            Assert.AreEqual(sut.EmailRecipients.Count, 1);
            Assert.AreEqual(sut.EmailRecipients[0], "biff");
        }

        [Test]
        public void Test_Create_Mail_Message_With_Allow_GalraNo_Emails_Turned_On()
        {
            sut.EmailRecipients = GetSimpleEmailRecipientList();
            sut.SubjectLine = "Social Studies";
            sut.BodyText = "This is Body Text.";

            // AllowGalraNoEmails controls whether the galrano.com recipient is kept.
            var alertOptions = new AlertSystemOptions();
            alertOptions.AllowGalraNoEmails = true;

            var actual = sut.BaseCreateMailMessage(alertOptions);

            Assert.AreEqual(actual.To.Count, 3);
            Assert.AreEqual(actual.To[0].Address, sut.EmailRecipients[0]);
            Assert.AreEqual(actual.To[1].Address, sut.EmailRecipients[1]);
            Assert.AreEqual(actual.To[2].Address, sut.EmailRecipients[2]);
            Assert.AreEqual(actual.Subject, sut.SubjectLine);
            Assert.AreEqual(actual.Body, sut.BodyText);
        }

        [Test]
        public void Test_Create_Mail_Message_With_Allow_GalraNo_Emails_Turned_Off()
        {
            sut.EmailRecipients = GetSimpleEmailRecipientList();
            sut.SubjectLine = "History";
            sut.BodyText = "Body Text.";

            var alertOptions = new AlertSystemOptions();
            alertOptions.AllowGalraNoEmails = false;

            var actual = sut.BaseCreateMailMessage(alertOptions);

            // With the option off, the galrano.com address in the middle is dropped, so the third
            // input becomes To[1].
            Assert.AreEqual(actual.To.Count, 2);
            Assert.AreEqual(actual.To[0].Address, sut.EmailRecipients[0]);
            Assert.AreEqual(actual.To[1].Address, sut.EmailRecipients[2]);
            Assert.AreEqual(actual.Subject, sut.SubjectLine);
            Assert.AreEqual(actual.Body, sut.BodyText);
        }

        [Test]
        public void Test_Clone()
        {
            //Arrange
            sut.BodyText = "Body";
            sut.EmailRecipients = new List<string> { "Moose" };
            // A non-default time makes the LastFiredTime check show the value is actually carried
            // to the copy.
            sut.LastFiredTime = DateTime.Now;
            sut.RateLimit = FireRateLimits.OneMinute;
            sut.SubjectLine = "subject Line";

            //Act
            var copy = sut.Clone() as BaseAlertTest;

            //Assert
            Assert.AreEqual(copy.AlertType, sut.AlertType);
            Assert.AreEqual(copy.BodyText, sut.BodyText);
            // NUnit compares these lists element by element, so this passes whether or not the
            // copy shares the same list instance.
            Assert.AreEqual(copy.EmailRecipients, sut.EmailRecipients);
            Assert.AreEqual(copy.Id, sut.Id);
            Assert.AreEqual(copy.LastFiredTime, sut.LastFiredTime);
            Assert.AreEqual(copy.Name, sut.Name);
            Assert.AreEqual(copy.RateLimit, sut.RateLimit);
        }

        [Test]
        public void Test_Email_Recipients_String_With_One_Recipient()
        {
            sut.EmailRecipients = new List<string> { "what@dat.example" };

            Assert.AreEqual("what@dat.example", sut.EmailRecipientsString());
        }

        [Test]
        public void Test_Email_Recipients_String_With_Two_Recipients()
        {
            sut.EmailRecipients = new List<string> { "what@dat.example", "ghost@house.example" };

            Assert.AreEqual("what@dat.example; ghost@house.example", sut.EmailRecipientsString());
        }

        [Test]
        public void Test_Email_Recipients_String_With_Three_Recipients()
        {
            sut.EmailRecipients = GetSimpleEmailRecipientList();

            Assert.AreEqual("bob@mail.example; alex@galrano.com; paul@corp.example", sut.EmailRecipientsString());
        }

	    private DateTime GetDateTimeFiveMinutesAgo()
	    {
	        // Used as the boundary case for a FiveMinutes rate limit.
	        return DateTime.Now.AddMinutes(-5);
	    }

	    private DateTime GetDateTimeThatsLessThanFiveMinutesAgo()
	    {
	        // Two seconds short of the five-minute boundary.
	        return GetDateTimeFiveMinutesAgo().AddSeconds(2);
	    }

	    private List<string> GetSimpleEmailRecipientList()
        {
            // The middle address is the galrano.com one that the mail-message tests expect to be
            // filtered out.
            return new List<string> { "bob@mail.example", "alex@galrano.com", "paul@corp.example" };
        }
	}
}
