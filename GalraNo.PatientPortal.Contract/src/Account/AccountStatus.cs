/*
 * Wire enum of login and account lookup outcomes, including combined credential-and-lock results
 * at 7 and 8; it is serialized by member name and starts at 1, so 0 is not defined.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Account
{
   [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
   public enum AccountStatus
   {
      [EnumMember]
      TemporaryLocked = 1,

      [EnumMember]
      Locked = 2,

      [EnumMember]
      InValidCredentials = 3,

      [EnumMember]
      ValidCredentials = 4,

      [EnumMember]
      AccountNotFound = 5,

      [EnumMember]
      AccountFound = 6,

      [EnumMember]
      ValidCredentialsAndLocked = 7,

      [EnumMember]
      InvalidCredentialsAndLocked = 8
   }
}
