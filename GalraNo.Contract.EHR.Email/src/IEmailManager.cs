namespace GalraNo.Contract.EHR.Email
{
    /// <summary>
    /// GetSettings is the one place where callers get the user's mail rights.
    /// </summary>
    public interface IEmailManager
    {
        /// <summary>
        /// Gets the email settings.
        /// </summary>
        EmailSettings GetSettings();
    }
}
