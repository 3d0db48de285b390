/*
 * Checks the SQL fragments that WorkflowSQLHelper builds to find notification groups, and the
 * parameters attached to each fragment. BuildGroupQuery combines an external-system condition, a
 * provider condition and a location condition into one SELECT. The separate tests pin each
 * builder's text and parameters for null, empty and set inputs. Expected strings are compared
 * exactly, so the spacing, line breaks and tabs in the helper's SQL must stay as they are.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.Common.WorkflowNotification
{
	using GalraNo.Interfaces.Common.WorkflowNotification;
	using GalraNo.Core;
	using NUnit.Framework;

    [TestFixture]
    public class TestWorkflowSQLHelper
    {
        [Test]
        public void Test_Build_Group_Query()
        {
            var query = WorkflowSQLHelper.BuildGroupQuery("5", "6", "7");

            // With all three ids set there is one parameter per condition: @ext_system_id,
            // @providerID and @locationID.
            Assert.AreEqual(query.SmartParams.Count, 3);
            // The double space before the date clause comes from the location fragment ending in a
            // space. The embedded carriage return, line feed and four tabs must match the helper's
            // literal character for character.
            Assert.AreEqual(query.Sql, "SELECT res_notify_id FROM res_notify WHERE (ext_system_id = @ext_system_id OR ext_system_id = 0) AND delete_ind = 'N' AND (provider_id = @providerID OR provider_id is NULL) AND (location_id = @locationID OR location_id is NULL)  AND ((start_date IS NULL AND end_date IS NULL) OR (getdate() BETWEEN start_date AND end_date) \r\n\t\t\t\tOR (start_date IS NULL AND end_date >= getdate()) OR (start_date <= getdate() AND end_date IS NULL))");
        }

        [Test]
        public void Test_Build_External_System_Condition_When_External_System_Is_Null()
        {
            var query = WorkflowSQLHelper.BuildExternalSystemCondition(null);

            // This builder returns no SQL text, so the ext_system_id test seen in the full query
            // must come from elsewhere in BuildGroupQuery; this builder only supplies the
            // parameter.
            Assert.AreEqual(query.Sql, string.Empty);
            Assert.AreEqual(query.SmartParams.Count, 1);
            Assert.AreEqual(query.SmartParams[0].paramName, "@ext_system_id");
            // A null id falls back to "0". With the full query's (ext_system_id = @ext_system_id
            // OR ext_system_id = 0), that leaves only groups with system 0 matching.
            Assert.AreEqual(((NGValue)query.SmartParams[0].Value).GetString(), "0");
        }

        [Test]
        public void Test_Build_External_System_Condition_When_External_System_Is_Empty()
        {
            var query = WorkflowSQLHelper.BuildExternalSystemCondition(string.Empty);

            Assert.AreEqual(query.Sql, string.Empty);
            Assert.AreEqual(query.SmartParams.Count, 1);
            Assert.AreEqual(query.SmartParams[0].paramName, "@ext_system_id");
            // An empty string is handled the same way as null.
            Assert.AreEqual(((NGValue)query.SmartParams[0].Value).GetString(), "0");
        }

        [Test]
        public void Test_Build_External_System_Condition()
        {
            var query = WorkflowSQLHelper.BuildExternalSystemCondition("8");

            Assert.AreEqual(query.Sql, string.Empty);
            Assert.AreEqual(query.SmartParams.Count, 1);
            Assert.AreEqual(query.SmartParams[0].paramName, "@ext_system_id");
            Assert.AreEqual(((NGValue)query.SmartParams[0].Value).GetString(), "8");
        }

        [Test]
        public void Test_Build_Provider_Condition_When_Provider_Id_Is_Null()
        {
            var query = WorkflowSQLHelper.BuildProviderCondition(null);

            // With no provider, the fragment does not drop the provider filter; it keeps only
            // groups that have no provider, and it adds no parameter.
            Assert.AreEqual(query.Sql, "AND provider_id is NULL ");
            Assert.AreEqual(query.SmartParams.Count, 0);
        }

        [Test]
        public void Test_Build_Provider_Condition_When_Provider_Id_Is_Empty()
        {
            var query = WorkflowSQLHelper.BuildProviderCondition("");

            Assert.AreEqual(query.Sql, "AND provider_id is NULL ");
            Assert.AreEqual(query.SmartParams.Count, 0);
        }

        [Test]
        public void Test_Build_Provider_Condition()
        {
            var query = WorkflowSQLHelper.BuildProviderCondition("9");

            // With a provider set, groups tied to that provider and groups with no provider both
            // match. The trailing space lets the next condition be appended directly.
            Assert.AreEqual(query.Sql, "AND (provider_id = @providerID OR provider_id is NULL) ");
            Assert.AreEqual(query.SmartParams.Count, 1);
            Assert.AreEqual(query.SmartParams[0].paramName, "@providerID");
            Assert.AreEqual(((NGValue)query.SmartParams[0].Value).GetString(), "9");
        }

        [Test]
        public void Test_Build_Location_Condition_When_Location_Id_Is_Null()
        {
            var query = WorkflowSQLHelper.BuildLocationCondition(null);

            // Location follows the same rules as provider: null or empty yields only the IS NULL
            // test and no parameter.
            Assert.AreEqual(query.Sql, "AND location_id is NULL ");
            Assert.AreEqual(query.SmartParams.Count, 0);
        }

        [Test]
        public void Test_Build_Location_Condition_When_Location_Id_Is_Empty()
        {
            var query = WorkflowSQLHelper.BuildLocationCondition("");

            Assert.AreEqual(query.Sql, "AND location_id is NULL ");
            Assert.AreEqual(query.SmartParams.Count, 0);
        }

        [Test]
        public void Test_Build_Location_Condition()
        {
            var query = WorkflowSQLHelper.BuildLocationCondition("10");

            Assert.AreEqual(query.Sql, "AND (location_id = @locationID OR location_id is NULL) ");
            Assert.AreEqual(query.SmartParams.Count, 1);
            Assert.AreEqual(query.SmartParams[0].paramName, "@locationID");
            Assert.AreEqual(((NGValue)query.SmartParams[0].Value).GetString(), "10");
        }
    }
}
