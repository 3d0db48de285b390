/*
 * Result of checking an enrollment or password reset token. Values run 1–7 with no zero, so an
 * unset value matches no member.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Enrollment
{
	[DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
	public enum EnrollmentTokenStatus
	{
		[EnumMember] InvalidToken = 1,
		[EnumMember] EnrollmentTokenExpired = 2,
		[EnumMember] PasswordResetTokenExpired = 3,
		[EnumMember] AccountLocked = 4,
		[EnumMember] ValidEnrollmentToken = 5,
		[EnumMember] ValidPasswordResetToken = 6,
        [EnumMember] AlreadyEnrolled = 7
    }
}
