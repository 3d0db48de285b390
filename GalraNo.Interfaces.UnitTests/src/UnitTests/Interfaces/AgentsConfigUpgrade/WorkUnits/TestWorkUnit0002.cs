/*
 * Checks that after UpdateEdProcessingTypeOptionValue runs, the number of ED_Processing_Type
 * options set to {[MultipartMime]} equals the number of Use_Description_Name_From options. Both
 * counts leave out instances whose name contains Lab.
 */
using System.Linq;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.AgentsConfigUpgrade.WorkUnits
{
	[TestFixture]
	public class TestWorkUnit0002 : WorkUnitTestBase<GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits.WorkUnit0002>
	{
		[Ignore]
		public void UpdatedEncapulatedDocumentProcessingType()
		{
			WorkUnit.UpdateEdProcessingTypeOptionValue(DbClient);
			// Both counts cover the whole table rather than rows made by the test, so existing
			// data affects both sides.
			Assert.That(CountDocumentImportAgent() == CountMultiPartMimeKeyValue());
		}

		private int CountDocumentImportAgent()
		{
			var sql = "Select count(*) from configuration_options " +
								"where key_name ='Use_Description_Name_From' " +
								"and instance_name NOT LIKE '%Lab%' ";
			return DbClient.ExecuteSmartValue(sql).GetInt32();
		}

		private int CountMultiPartMimeKeyValue()
		{
			var sql = "Select count(*) from configuration_options " +
				"where key_name ='ED_Processing_Type' " +
				"and option_value='{[MultipartMime]}' " +
				"and instance_name NOT LIKE '%Lab%' ";
			return DbClient.ExecuteSmartValue(sql).GetInt32();
		}
	}
}
