using System;

namespace GalraNo.Hie.Model.AuditServices
{
    /// <summary>
    /// The Auditable interface.
    /// </summary>
    public interface IAuditable
    {
        #region Properties
        /// <summary>
        /// Gets or sets CreateTimestamp.
        /// </summary>
        DateTime CreateTimestamp { get; set; }

        #endregion
    }
}
