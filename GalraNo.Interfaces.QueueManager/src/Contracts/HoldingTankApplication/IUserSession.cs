using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;

namespace GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication
{
    /// <summary>
    /// State held for the logged-on user: the user, the selection mediator, the permissions
    /// mediator and the auditor.
    /// </summary>
    public interface IUserSession
    {
        /// <summary>
        /// Starts the session for the given user; Logoff ends it.
        /// </summary>
        void Logon(IUser user);
        void Logoff();
        /// <summary>
        /// Source of the current message selection that is broadcast to the listeners.
        /// </summary>
        IMessageSelectionMediator<IMessage> MessageSelectionMediator { get; set; }
        IUser User { get; set; }

        /// <summary>
        /// Used for Commountent RIs of Hold Queue Manager GUI to Enable and disable functionality based on respective user privileges
        /// </summary>
        IGuiPermissionsMediator GuiPermissionsMediator { get; set; }

        /// <summary>
        /// Used for the Application to save the user audit transaction to GLX 
        /// </summary>
        IAuditor Auditor { get; set; }
    }
}
