namespace GalraNo.Hie.Gateway.PatientServices.ServiceObjects
{
    /// <summary>
    /// The Base class for all Child Hl7 Request.
    /// </summary>
    public abstract class Hl7RequestSoWithId
    {
        /// <summary>
        /// Gets or sets the message control id.
        /// </summary>
        /// <value>
        /// The message control id.
        /// </value>
        public string MessageControlId { get; set; }
    }
}
