namespace GalraNo.PatientPortal.Contract.Account
{
    /// <summary>
    /// Hashing and securable merging used by the account manager. AddSecurables has three
    /// overloads: one grant, an array of grants, or the whole AccountGrants snapshot, each returned
    /// with the securables attached.
    /// </summary>
    public interface IAccountEngine
    {
        /// <summary>
        /// Hashes the password and returns the hash
        /// </summary>
        /// <param name="password">The password</param>
        /// <returns>Hashed Password</returns>
        string GetHashedPassword(string password);

        /// <summary>
        /// Add securables.
        /// </summary>
        /// <param name="accountGrant">The account grant.</param>
        /// <param name="securables">The securables.</param>
        AccountGrants AddSecurables(AccountGrants accountGrant, Securable[] securables);

        /// <summary>
        /// Add securable.
        /// </summary>
        /// <param name="personGrant">The person grant.</param>
        /// <param name="securables">The securables.</param>
        /// <returns>Returns the person grant with the securables.</returns>
        PersonGrant AddSecurables(PersonGrant personGrant, Securable[] securables);

        /// <summary>
        /// Add securable.
        /// </summary>
        /// <param name="personGrants">The person grants.</param>
        /// <param name="securables">The securables.</param>
        /// <returns>Returns the person grants with the securables.</returns>
        PersonGrant[] AddSecurables(PersonGrant[] personGrants, Securable[] securables);
    }
}
