namespace GalraNo.PatientPortal.Contract
{
   /// <summary>
   /// Password Hashing and verification
   /// </summary>
   public interface IPasswordEngine
   {
      /// <summary>
      /// Hashes the password and returns the parameters used
      /// </summary>
      /// <param name="password">password to hash</param>
      HashVerificationParams Hash(string password);

      /// <summary>
      /// Verifies the passed password against the hash generated.
      /// </summary>
      bool Verify(HashVerificationParams parameters, string password);
   }
}
