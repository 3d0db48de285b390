/*
 * Hands out an AgentsConfigVersionRepository for a given XML document, so callers get a versioned
 * repository for that document.
 */
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;
using System.Xml.Linq;

namespace GalraNo.Interfaces.Installation.RosettaConfig
{
	public class RosettaConfigVersionRepositoryFactory : IRosettaConfigVersionRepositoryFactory
	{
		public IVersionedDocumentRepository GetRosettaConfigVersionRepository(XDocument document)
		{
			// A new repository is built on every call.
			return new AgentsConfigVersionRepository(document);
		}
	}
}
