using System;

namespace GalraNo.EMR.PatientInfoControl
{
    /// <summary>
    /// Name parts of a parent or guardian; IsGuardian separates a guardian from a parent, and every
    /// string may be null.
    /// </summary>
    public class ParentGuardianData
    {
        /// <summary>
        /// Gets/Sets Property PersonId
        /// </summary>
        public System.String PersonId { get; set; }
        /// <summary>
        /// Gets/Sets Property LastName
        /// </summary>
        public System.String LastName { get; set; }
        /// <summary>
        /// Gets/Sets Property FirstName
        /// </summary>
        public System.String FirstName { get; set; }
        /// <summary>
        /// Gets/Sets Property MiddleName
        /// </summary>
        public System.String MiddleName { get; set; }
        /// <summary>
        /// Gets/Sets Property Suffix
        /// </summary>
        public System.String Suffix { get; set; }
        /// <summary>
        /// Gets/Sets Property Prefix
        /// </summary>
        public System.String Prefix { get; set; }
        /// <summary>
        /// Gets/Sets Property IsGuardian
        /// </summary>
        public bool IsGuardian { get; set; }


    }
}
