/*
 * Exercises the AgentOptions indexer through NGValue. Reading a key that was never set must throw
 * with the message "Missing option: '<key>'", and a value stored under a key must read back
 * unchanged through GetString.
 */
using System;
using NUnit.Framework;
using GalraNo.Interfaces.Common;
using GalraNo.Core.Config;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Core;
using GalraNo.Core.Logging;

namespace GalraNo.Interfaces.UnitTest
{
	/// <summary>
	/// This test checks InstanceMgr functions
	/// </summary>
	[TestFixture]
	public class TestInstanceMgr
	{
		/// <summary>
		/// Initialize
		/// </summary>
		[SetUp]
		public void Init()
		{		
		}
		
		/// <summary>
		/// Test.
		/// </summary>
		[Test]
		public void Test_MissingOption()
		{
            var options = new AgentOptions();
			string key = "MissingKey";
			
			try
			{
				new NGValue(options[key]).GetString();
				// Assert.Fail throws an exception of its own, which the handler below also
				// catches, so a lookup that does not throw fails on the message check instead.
				Assert.Fail();
			}
			catch(Exception e)
			{
				Assert.IsTrue(e.Message == String.Format("Missing option: '{0}'", key));
			}
		}

		/// <summary>
		/// Test.
		/// </summary>
		[Test]
		public void Test_ExistingOption()
		{
            var options = new AgentOptions();
			string key = "ExistingKey";
			string value = "ExistingValue";

			// The value is stored as an NGValue, and the read wraps the indexer result in a new
			// NGValue before calling GetString.
			options[key] = new NGValue(value);

			Assert.IsTrue(new NGValue(options[key]).GetString() == value);
		}
	}
}
