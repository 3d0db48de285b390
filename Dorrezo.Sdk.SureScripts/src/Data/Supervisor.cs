namespace Dorrezo.Sdk.SureScripts.Data
{
    /// <summary>
    /// <para>Contains information that identifies a supervisor and how to contact her</para>
    /// </summary>
    [System.SerializableAttribute()]
    public sealed class Supervisor : Prescriber
    {
        /// <summary>
        /// Initializes a new instance of the Supervisor class.
        /// </summary>
        public Supervisor()
        {
        }
    }
}
