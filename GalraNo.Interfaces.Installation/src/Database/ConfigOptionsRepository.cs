/*
 * Reads and writes rows of configuration_options keyed by app name, instance name and key name.
 * AppName and InstanceName come from the repository's properties and scope every statement, so
 * they must be set, along with DatabaseConnection, before any call. Each method opens its own
 * client and runs one parameterized statement.
 */
using System;
using GalraNo.Data;
using GalraNo.Interfaces.Installation.Contracts.Database;

namespace GalraNo.Interfaces.Installation.Database
{
    public class ConfigOptionsRepository : RepositoryBase, IConfigOptionsRepository
    {
        const string getOptionValueSql = @"select option_value as value from configuration_options where app_name=@appName and instance_name=@instanceName and key_name=@keyName";
        const string insertOptionValueSql = @"INSERT into configuration_options (app_name, instance_name, key_name, option_value, created_by, create_timestamp, modified_by, modify_timestamp) VALUES (@appName, @instanceName, @keyName, @keyValue, @createdBy, @cts, @modifiedBy, @mts )";
        const string updateOptionValueSql = @"update configuration_options set option_value=@keyValue, modified_by=@modifiedBy, modify_timestamp=@mts where app_name=@appName and instance_name=@instanceName and key_name=@keyName";
        const string deleteOptionValueSql = @"delete from configuration_options where app_name=@appName and instance_name=@instanceName and key_name=@keyName";

        /// <summary>
        /// Together with InstanceName, this scopes every read, insert, update and delete made
        /// through this instance.
        /// </summary>
        public string AppName { get; set; }
        public string InstanceName { get; set; }

        /// <summary>
        /// Returns (false, "") when no row matches, and otherwise (true, value) from the first row.
        /// The flag tells a missing key apart from a stored empty value.
        /// </summary>
        public Tuple<bool, string> GetOptionValue(string keyName)
        {
            var result = new Tuple<bool, string>(false, "");

            using (var dbClient = GetDatabaseClient())
            using (var dTable = new SmartDataTable(getOptionValueSql, dbClient,
                new SmartParam("@appName", AppName), new SmartParam("@instanceName", InstanceName), new SmartParam("@keyName", keyName)))
        
            {
                if (dTable.Count > 0)
                {
                    result = new Tuple<bool, string>(true, dTable[0]["value"].ToString());
                }
            }

            return result;
        }

        /// <summary>
        /// Inserts without checking for an existing row, so choosing between this and
        /// UpdateOptionValue is up to the caller. created_by and modified_by are written as 0, and
        /// both timestamps use local time.
        /// </summary>
        public void CreateOptionValue(string keyName, string keyValue)
        {
            using (var dbClient = GetDatabaseClient())
            {
                dbClient.ExecuteNonQuery(insertOptionValueSql, 
                    new SmartParam("@appName", AppName), new SmartParam("@instanceName", InstanceName), new SmartParam("@keyName", keyName), 
                    new SmartParam("@keyValue", keyValue), new SmartParam("@createdBy", 0), new SmartParam("@cts", DateTime.Now), new SmartParam("@modifiedBy", 0), new SmartParam("@mts", DateTime.Now));
            }
        }

        /// <summary>
        /// Changes only the value, the modifier and the modify time. If no row matches, nothing
        /// changes and no error is raised here.
        /// </summary>
        public void UpdateOptionValue(string keyName, string keyValue)
        {
            using (var dbClient = GetDatabaseClient())
            {
                dbClient.ExecuteNonQuery(updateOptionValueSql, new SmartParam("@appName", AppName), new SmartParam("@instanceName", InstanceName), 
                    new SmartParam("@keyName", keyName), new SmartParam("@keyValue", keyValue),
                    new SmartParam("@modifiedBy", 0), new SmartParam("@mts", DateTime.Now));
            }
        }

        /// <summary>
        /// Removes the key for the current app and instance. A key that is not there is not treated
        /// as an error.
        /// </summary>
        public void DeleteOptionValue(string keyName)
        {
            using (var dbClient = GetDatabaseClient())
            {
                dbClient.ExecuteNonQuery(deleteOptionValueSql, new SmartParam("@appName", AppName), new SmartParam("@instanceName", InstanceName), 
                    new SmartParam("@keyName", keyName));
            }
        }
    }
}
