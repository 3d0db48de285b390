/*
 * LINQ to SQL context over a connection string, exposing the CrrReportCode table that CrrDao
 * reads.
 */
using System.Data.Linq;
using GalraNo.Hie.Gateway.Db.dbml;

namespace GalraNo.Hie.Gateway.AdminChannel.Crr
{
    public class CrrDataContext : DataContext
    {
        public Table<Gateway.Db.CrrReportCode> CrrReportCode;

        public CrrDataContext(string connection) : base(connection) { }
    }
}
