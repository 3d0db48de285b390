/*
 * Declares two patient-services contracts: coded entities with an id, a coded name and a read-only
 * IsEmpty flag, and entities that carry a settable PatientServicesAudit block.
 */
namespace GalraNo.Hie.Model.PatientServices.Interfaces
{
    public interface ICodableEntity
    {
        #region Properties

        int Id { get; set; }
        CodedName CodeName { get; set; }
        bool IsEmpty { get; }

        #endregion
    }

    /// <summary>
    ///   The Auditable interface.
    /// </summary>
    public interface IAuditable
    {
        #region Properties

        PatientServicesAudit AuditFields { get; set; }

        #endregion
    }
}
