/*
 * Exposes the ExternalSystem table to LINQ to SQL over the connection string given by its caller.
 */
using System.Data.Linq;
using GalraNo.Hie.Gateway.Db;

namespace GalraNo.Hie.Gateway.AdminChannel.ExternalSystem
{
    public class ExternalSystemDataContext : DataContext
    {
        public Table<Db.ExternalSystem> ExternalSystem;

        public ExternalSystemDataContext(string connection) : base(connection)
        {
        }
    }
}
