/*
 * Contract for registry entities that expose a settable RegistryAudit block.
 */
using GalraNo.Hie.Model.XdsRegistry;

namespace GalraNo.Hie.Model.XdsRegistry.Contracts
{
    public interface IAudit
    {
        RegistryAudit AuditFields { get; set; }
    }
}
