/*
 * Names, by distinguished name, the directory entry whose relationships are wanted.
 */
namespace GalraNo.Hie.Gateway.HpdServices
{
    public class HpdGetRelationshipsRequest
    {
        public string HpdDn { set; get; }
    }
}
