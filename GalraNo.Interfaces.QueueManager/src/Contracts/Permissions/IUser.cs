/*
 * Describes the logged-on user's practice, enterprise and permissions; only PracticeName is
 * settable, and ChangePracticeReturnSuccess takes a practice ID and returns a status.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.Permissions
{
    public interface IUser
    {
        string UserId { get; }
        string PracticeId { get; }
        string PracticeName { get; set; }
        string EnterpriseId { get; }
        string EnterpriseName { get; }

        IUserPermissions Permissions { get; }

        ChangePracticeReturnStatus ChangePracticeReturnSuccess(string practiceId);
    }
}
