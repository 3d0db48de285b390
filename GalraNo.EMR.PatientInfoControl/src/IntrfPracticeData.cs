using System;

namespace GalraNo.EMR.PatientInfoControl
{
    /// <summary>
    /// Holds a practice's external interface ids; plain settable properties with no validation, so
    /// any of them may be null.
    /// </summary>
    public class IntrfPracticeData
    {
        /// <summary>
        /// Gets/Sets Property ExtSystemId
        /// </summary>
        public System.Int32 ExtSystemId { get; set; }
        /// <summary>
        /// Gets/Sets Property ExtEnterpriseId
        /// </summary>
        public System.String ExtEnterpriseId { get; set; }
        /// <summary>
        /// Gets/Sets Property ExtPracticeId
        /// </summary>
        public System.String ExtPracticeId { get; set; }


    }
}
