/*
 * Maps rows of the code_set table to a class holding an external id and a name.
 */
using System.Data.Linq.Mapping;

namespace GalraNo.Hie.Gateway.Db
{
    [Table(Name = "code_set")]
    public class CodeSet
    {
        [Column(Name = "external_id")]
        public string ExternalId { get; set; }
        [Column(Name = "name")]
        public string Name { get; set; }
    }
}
