/*
 * LINQ to SQL context over a connection string whose single table field, ExternalSystem, holds
 * Db.Agent rows.
 */
using System.Data.Linq;
using GalraNo.Hie.Gateway.Db;
using GalraNo.Hie.Gateway.Db.dbml;

namespace GalraNo.Hie.Gateway.AdminChannel.Agent
{
    public class AgentDataContext : DataContext
    {
        
        public Table<Db.Agent> ExternalSystem;

        public AgentDataContext(string connection) : base(connection) { }
    }
}
