/*
 * LINQ to SQL context over a connection string, exposing the configuration and practice tables
 * that AutoCcdImportDao writes together.
 */
using System.Data.Linq;
using GalraNo.Hie.Gateway.Db.AutoCcdImport;
using GalraNo.Hie.Gateway.Db.dbml;


namespace GalraNo.Hie.Gateway.AdminChannel.AutoCCDImport
{


    public class AutoCcdImportDataContext : DataContext
    {
        public Table<AutoCcdImportCnfg> AutoCcdImportCnfg;
        public Table<AutoCcdImportPrac> AutoCcdImportPrac;
        public AutoCcdImportDataContext(string connection) : base(connection) { }
    }
}
