/*
 * Contract for repository entities that expose a settable RepositoryAudit block.
 */
using GalraNo.Hie.Model.XdsRepository;

namespace GalraNo.Hie.Model.XdsRepository.Contracts
{
    public interface IAudit
    {
        RepositoryAudit AuditFields { get; set; }
    }
}
