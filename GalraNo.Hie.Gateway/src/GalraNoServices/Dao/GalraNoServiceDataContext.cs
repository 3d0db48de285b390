/*
 * Exposes the gateway's LINQ to SQL tables through one DataContext. The tables cover documents,
 * cross references, style sheets, history, code sets, orders, message content, packages and
 * tracking, and submission sets, and the context is opened on a caller-supplied connection.
 */
using System.Data.Linq;
using GalraNo.Hie.Gateway.Db;

namespace GalraNo.Hie.Gateway.GalraNoServices.Dao
{
    public class GalraNoServiceDataContext : DataContext
    {
        public Table<HieDocumentEntity> HieDocument;
        public Table<IntrfHieDocumentXrefEntity> IntrfHieDocumentXref;
        public Table<HieXslEntity> HieXsl;
        public Table<HieHistoryEntity> HieHistory;
        public Table<CodeSet> CodeSet;
        public Table<IntrfOrderXref> IntrfOrderXref;
        public Table<MsgContent> MsgContent;
        public Table<MsgPackage> MsgPackage;
        public Table<MsgTracking> MsgTracking;
        public Table<HieSubmissionSet> HieSubmissionSet;
        public Table<OrderTemplate> Order;

        /// <summary>
        /// The connection text goes straight to the base DataContext.
        /// </summary>
        public GalraNoServiceDataContext(string connection) : base(connection)
        { }
    }
}
