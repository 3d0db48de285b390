using System;
using System.Linq;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.AgentsConfigUpgrade.WorkUnits
{
	[TestFixture]
	public class TestWorkUnit0003 : WorkUnitTestBase<GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits.WorkUnit0003>
	{
		[Test]
		public void UpdateDefaultResourceDescriptionSourceValue()
		{
			//Revert the Option Value to Revert the Conversioin
			RevertOptionUpgrade("{[ResourceDescriptionOption]}", "{[Ini]}");
			// The already upgraded values are first turned back into their old values, so the
			// conversion always has rows to work on, even in a database that has been upgraded
			// before.
			RevertOptionUpgrade("{[TXAorOBR]}", "{[Message]}");
			//Creates a DataTable of the Option Values Before the Conversion
			var resourceSource = GetResourceDescriptionSource();
			// The snapshot is taken before the upgrade runs, so the old counts are available for
			// comparison afterwards.
			WorkUnit.UpdateDefaultResourceDescriptionSourceValue(DbClient);
			//Creates a DataTable of the Option Values after the Conversion
			var resourceSourceAfter = GetResourceDescriptionSource();
			//Check If the Total number of Values Before And After the Converison is same
			Assert.That(resourceSource.Count == resourceSourceAfter.Count);
			//Check If the total Number of Resource Description Source Before the conversioin de count with Message Total After the conversion
			Assert.That(CountResourceDescriptionSource(resourceSourceAfter, "option_value='{[ResourceDescriptionOption]}'") == CountResourceDescriptionSource(resourceSource, "option_value='{[Ini]}'") );
			// Every old value must map to exactly one new value. For example, 4 rows of
			// {[Message]} beforehand must become 4 rows of {[TXAorOBR]}.
			Assert.That(CountResourceDescriptionSource(resourceSourceAfter, "option_value='{[TXAorOBR]}'") == CountResourceDescriptionSource(resourceSource, "option_value='{[Message]}'") );
		}

		private SmartDataTable GetResourceDescriptionSource()
		{
			return new SmartDataTable("select option_value from configuration_options where key_name ='Use_Description_Name_From'", DbClient);
		}

		private string CountResourceDescriptionSource(SmartDataTable optionValue, String keyName)
		{
			// The count comes back as a string, so the equality checks compare text and not
			// numbers.
			return optionValue.DataTable.Compute("Count(option_value)", keyName).ToString();
		}

		private void RevertOptionUpgrade(String newValue, String oldValue)
		{
			DbClient.ExecuteNonQuery("Update configuration_options set option_value= @oldValue " +
																				"where option_value = @newValue " +
																				"and  key_name ='Use_Description_Name_From' ",
																																new SmartParam("@newValue",newValue),
																																new SmartParam("@oldValue", oldValue));
		}
	}
}
