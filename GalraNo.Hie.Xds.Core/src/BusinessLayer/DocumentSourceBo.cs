/*
 * Holds one document source: a numeric id, name, OID, description, active flag and a message
 * count, all as plain settable properties.
 */
namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class DocumentSourceBo
    {

        public int Id { get; set; }

        public string Name { get; set; }

        public string Oid { get; set; }

        public string Description { get; set; }

        public bool Active { get; set; }

        public int TotalMessages { get; set; }

    }
}
