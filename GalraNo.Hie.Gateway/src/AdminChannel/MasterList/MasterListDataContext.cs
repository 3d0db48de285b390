/*
 * LINQ to SQL context exposing the Db.MasterList table over the given connection.
 */
using GalraNo.Hie.Gateway.Db;
using System.Data.Linq;

namespace GalraNo.Hie.Gateway.AdminChannel.MasterList
{
    public class MasterListDataContext : DataContext
    {
        public Table<Db.MasterList> MasterList;

        public MasterListDataContext(string connection) : base(connection)
        {
        }
    }
}
