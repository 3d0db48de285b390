namespace GalraNo.Hie.Model.AuditServices
{
    /// <summary>
    /// The CodableEntity interface.
    /// </summary>
    public interface ICodableEntity
    {
        #region Properties
        /// <summary>
        /// Gets or sets Id.
        /// </summary>
        int Id { get; set; }

        /// <summary>
        /// Gets or sets Code.
        /// </summary>
        string Code { get; set; }

        /// <summary>
        /// Gets or sets CodeSystem.
        /// </summary>
        string CodeSystem { get; set; }

        /// <summary>
        /// Gets or sets CodeSystemName.
        /// </summary>
        string CodeSystemName { get; set; }
        #endregion
    }
}
