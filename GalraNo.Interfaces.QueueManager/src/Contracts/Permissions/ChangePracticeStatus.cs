/*
 * Three outcomes of changing practice; IUser returns a different type, ChangePracticeReturnStatus,
 * not this enum.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.Permissions
{
    public enum ChangePracticeStatus
    {
        NoSelection, Success, Error
    }
}
