using System.Xml.Linq;
using GalraNo.Hie.Configuration.Versioning;

namespace GalraNo.Interfaces.Installation.Contracts.RosettaConfig
{
    /// <summary>What the installer calls on RosettaConfigVersionRepositoryFactory (the members its implementations share).</summary>
    public interface IRosettaConfigVersionRepositoryFactory
    {
        IVersionedDocumentRepository GetRosettaConfigVersionRepository(XDocument document);
    }
}
