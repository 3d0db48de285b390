namespace GalraNo.Contract.EHR.Email
{
    /// <summary>
    /// Each flag is an independent right. A new instance has every flag false, so it grants nothing
    /// until set.
    /// </summary>
    public class EmailSettings 
    {
        /// <summary>
        /// Determines whether the user can compose email.
        /// </summary>
        public bool CanComposeEmail { get; set; }

        /// <summary>
        /// Determines whether the user can add email.
        /// </summary>
        public bool CanAddEmail { get; set; }

        /// <summary>
        /// Determines whether the user can delete email.
        /// </summary>
        public bool CanDeleteEmail { get; set; }
    }
}
