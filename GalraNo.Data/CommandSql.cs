using System.Collections.Generic;

namespace GalraNo.Data
{
    /// <summary>A statement and its parameters, run by DatabaseClient.ExecuteNonQuery(CommandSql).</summary>
    public class CommandSql
    {
        public CommandSql(string commandText)
        {
            CommandText = commandText;
            ParameterCollection = new List<ParameterSql>();
        }

        public string CommandText { get; private set; }

        public List<ParameterSql> ParameterCollection { get; private set; }
    }

    /// <summary>A typed parameter of a CommandSql.</summary>
    public class ParameterSql : SmartParam
    {
        public ParameterSql(string name, object value, DBCommand.DbDataTypes type)
            : base(name, value, type)
        {
        }
    }
}
