/*
 * LINQ to SQL context over a connection string whose ConfigurationOptions field is the option
 * table that ConfigurationOptionsDao queries and inserts into.
 */
using System.Data.Linq;
using GalraNo.Hie.Gateway.Db.ConfigurationOptions;
using GalraNo.Hie.Gateway.Db.dbml;

namespace GalraNo.Hie.Gateway.AdminChannel.ConfigurationOptions
{
    public class ConfigurationOptionsDataContext : DataContext
    {
        public Table<Gateway.Db.ConfigurationOptions.ConfigurationOptions> ConfigurationOptions;

        public ConfigurationOptionsDataContext(string connection) : base(connection) { }
    }
}
