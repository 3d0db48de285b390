/*
 * Wire enum for the result of an account-detail change; values start at 1, so 0 is not a member.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Account
{
   [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
   public enum AccountDetailsChangeStatus
   {
      [EnumMember]
      ChangeSuccess = 1,

      [EnumMember]
      ChangeFailure = 2,

      [EnumMember]
      IncorrectPassword = 3
   }
}
