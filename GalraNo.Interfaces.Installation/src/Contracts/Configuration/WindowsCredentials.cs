namespace GalraNo.Interfaces.Installation.Contracts.Configuration
{
    using GalraNo.Interfaces.Installation.Contracts.WindowsService;

    /// <summary>
    /// Represents a container for credentials to be used when creating off Windows account
    /// to use as the service account.  This class does not actually attempt any authentication
    /// nor is it meant to make sure the credentials are valid.
    /// </summary>
    public class WindowsCredentials
    {
        /// <summary>
        /// The LocalSystem account.  A well known windows credential for system services.
        /// </summary>
        public const string LOCAL_SYSTEM = "LOCALSYSTEM";

        /// <summary>
        /// Sets up the default empty constructor for this class.
        /// </summary>
        public WindowsCredentials()
        {
            // The defaults are LocalSystem with an empty password. The same constant is used for
            // the user name so that UserName and AccountType agree until a caller changes both.
            this.UserName = WindowsCredentials.LOCAL_SYSTEM;
            this.Password = string.Empty;
            this.AccountType = WindowsServiceAccountType.LocalSystem;
        }

        /// <summary>
        /// Gets or sets the account type to be used.
        /// </summary>
        public WindowsServiceAccountType AccountType { get; set; }

        /// <summary>
        /// Gets or sets the user name for an "Other" windows account.
        /// </summary>
        public string UserName { get; set; }

        /// <summary>
        /// The password for an "Other" windows account.
        /// </summary>
        public string Password { get; set; }
    }
}
