using GalraNo.Hie.Gateway.Contracts.MirthServices.DataContracts;

namespace GalraNo.Hie.Gateway.MirthServices.BL
{
    /// <summary>The body the Mirth HPD channel takes: the search request under its HpdSearchRequest name.</summary>
    public class HpdSearchRequestWrapper
    {
        public HpdSearchProviderRequestInfo HpdSearchRequest { get; set; }
    }
}
