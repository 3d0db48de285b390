using System;
using NUnit.Framework;
using GalraNo.Interfaces.Common;
using GalraNo.Core.Config;
using GalraNo.Core;
using GalraNo.Core.Logging;

namespace GalraNo.Interfaces.UnitTest
{
	/// <summary>
	/// This test checks NGValue functions
	/// </summary>
	[TestFixture]
	public class TestNGValue
	{
		/// <summary>
		/// Initialize
		/// </summary>
		[SetUp]
		public void Init()
		{		
		}
		
		/// <summary>
		/// This test checks putting dates with +/- before time zone.
		/// </summary>
		[Test]
		public void Test_GetDateTime()
		{
			// Uses the current culture format on both sides, so the result must match
			// DateTime.Parse exactly.
			string dateStr = DateTime.Now.ToString();
			Assert.IsTrue(new NGValue(dateStr).GetDateTime() == DateTime.Parse(dateStr));

			// Test short date.
			dateStr = "2008";
			Assert.IsTrue(new NGValue(dateStr).GetDateTime() != DateTime.MinValue);

			// Test plain date.
			dateStr = "20081020";
			Assert.IsTrue(new NGValue(dateStr).GetDateTime() != DateTime.MinValue);

			// Test date with hours and minutes
			dateStr = "200810201144";
			Assert.IsTrue(new NGValue(dateStr).GetDateTime() != DateTime.MinValue);

			// Test date with hours, minutes, and seconds
			dateStr = "20081020114432";
			Assert.IsTrue(new NGValue(dateStr).GetDateTime() != DateTime.MinValue);

			// Test date with hours, minutes, seconds, and time zone
			dateStr = "20081020114432+0500";
			Assert.IsTrue(new NGValue(dateStr).GetDateTime() != DateTime.MinValue);

			// Test date with hours, minutes, seconds, and time zone and no seconds.
			dateStr = "200902031710+0100";
			Assert.IsTrue(new NGValue(dateStr).GetDateTime() != DateTime.MinValue);

			// Test date with hours, minutes, seconds with milli-seconds.
			dateStr = "20081020114432111";
			Assert.IsTrue(new NGValue(dateStr).GetDateTime() != DateTime.MinValue);

			// Test passing through known format
			dateStr = "2010-10-07 00:00:00.000";
			Assert.IsTrue(new NGValue(dateStr).GetDateTime() != DateTime.MinValue);

			// Test decimal format
			dateStr = "20110219000000.0000-0600";
			Assert.IsTrue(new NGValue(dateStr).GetDateTime() != DateTime.MinValue);			

			//test invalid date
			try
			{
				dateStr = "bogus";
				new NGValue(dateStr).GetDateTime();
				Assert.Fail();
			}
			catch(FormatException)
			{
				Assert.IsTrue(true);
			}

			//test null date
			try
			{
				// An empty string throws FormatException here, while GetDateTimeSafe returns
				// MinValue for it.
				dateStr = "";
				new NGValue(dateStr).GetDateTime();
				Assert.Fail();
			}
			catch(FormatException)
			{
				Assert.IsTrue(true);
			}

			//test bad date
			try
			{
				// All zero digits have a matching length but no valid month or day, so parsing
				// must fail.
				dateStr = "00000000";
				new NGValue(dateStr).GetDateTime();
				Assert.Fail();
			}
			catch(FormatException)
			{
				Assert.IsTrue(true);
			}
		}

		/// <summary>
		/// This test checks that missing or invalid dates return the minimum date.
		/// </summary>
		[Test]
		public void Test_GetDateTimeSafe()
		{
			// Test null date
			string dateStr = null;
			// Null, empty and invalid input all map to DateTime.MinValue instead of throwing.
			Assert.IsTrue(new NGValue(dateStr).GetDateTimeSafe() == DateTime.MinValue);

			//test null date
			dateStr = "";
			Assert.IsTrue(new NGValue(dateStr).GetDateTimeSafe() == DateTime.MinValue);

			//test bad date
			dateStr = "00000000";
			Assert.IsTrue(new NGValue(dateStr).GetDateTimeSafe() == DateTime.MinValue);
		}

		/// <summary>
		/// This test checks decimal conversions
		/// </summary>
		[Test]
		public void Test_GetDecimalSafe()
		{
            var ngValue = new NGValue();

            // Missing, empty and non numeric values give zero rather than an exception.
            Assert.That(0, Is.EqualTo(ngValue.GetDecimalSafe()));

            ngValue = new NGValue("");
            Assert.That(0, Is.EqualTo(ngValue.GetDecimalSafe()));

            ngValue = new NGValue("abc");
            Assert.That(0, Is.EqualTo(ngValue.GetDecimalSafe()));

            ngValue = new NGValue("200");
            Assert.That(200, Is.EqualTo(ngValue.GetDecimalSafe()));

            ngValue = new NGValue("200.0000");
            Assert.That(200, Is.EqualTo(ngValue.GetDecimalSafe()));

            ngValue = new NGValue("200.0010");
            // Trailing zeros are dropped in the compare, so 200.0010 equals the double 200.001.
            Assert.That(200.0010, Is.EqualTo(ngValue.GetDecimalSafe()));
		}
	}
}
