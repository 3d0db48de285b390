namespace GalraNo.Contract.EHR.Email
{
    /// <summary>
    /// High is the first member, so it has value 0. An uninitialized EmailPriority, including a new
    /// EmailMessage's Priority, reads as High, not Normal.
    /// </summary>
    public enum EmailPriority
    {
        /// <summary>
        /// The email importance is high.
        /// </summary>
        High,

        /// <summary>
        /// The email importance is normal.
        /// </summary>
        Normal,

        /// <summary>
        /// The email importance is low.
        /// </summary>
        Low
    }
}
