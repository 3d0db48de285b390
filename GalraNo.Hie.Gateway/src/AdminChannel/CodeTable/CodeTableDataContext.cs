/*
 * LINQ to SQL context over a connection string with one table field, CodeTable, of Db.CodeTable
 * rows.
 */
using System.Data.Linq;
using GalraNo.Hie.Gateway.Db;
using GalraNo.Hie.Gateway.Db.dbml;

namespace GalraNo.Hie.Gateway.AdminChannel.CodeTable
{
    public class CodeTableDataContext : DataContext
    {
        
        public Table<Db.CodeTable> CodeTable;

        public CodeTableDataContext(string connection) : base(connection) { }
    }
}
