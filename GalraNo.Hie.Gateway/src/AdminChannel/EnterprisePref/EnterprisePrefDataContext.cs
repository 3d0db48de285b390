/*
 * LINQ to SQL context over a connection string with one table field, EnterprisePrefs, of
 * Db.EnterprisePref rows.
 */
using System.Data.Linq;
using GalraNo.Hie.Gateway.Db;
using GalraNo.Hie.Gateway.Db.dbml;

namespace GalraNo.Hie.Gateway.AdminChannel.EnterprisePref
{
    public class EnterprisePrefDataContext : DataContext
    {
        public Table<Db.EnterprisePref> EnterprisePrefs;

        public EnterprisePrefDataContext(string connection) : base(connection) { }
    }
}
