/*
 * Answers permission questions for one user by forwarding each property to an access token
 * supplied at construction. The view, add, delete and update rights are checked against the same
 * category and number, while the other rights are checked as operation numbers.
 */
namespace GalraNo.Interfaces.QueueManager
{
    using System;
    using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
    using GalraNo.Shared.UserSecurity;

    public class UserPermissions : IUserPermissions
    {
        private ZENREROUserAccessToken userToken;

        public UserPermissions(ZENREROUserAccessToken userToken)
        {
            // Rejecting a null token here lets every property getter call the token without its
            // own check.
            if (userToken == null)
            {
                throw new ArgumentNullException("UserAccessToken");
            }

            this.userToken = userToken;
        }

        public bool View
        {
            get
            {
                return this.userToken.ViewAccess("S", 633);
            }
        }

        public bool Add
        {
            get
            {
                return this.userToken.AddAccess("S", 633);
            }
        }

        public bool Delete
        {
            get
            {
                return this.userToken.DeleteAccess("S", 633);
            }
        }

        public bool Update
        {
            get
            {
                return this.userToken.UpdateAccess("S", 633);
            }
        }

        public bool ViewOrphaned
        {
            get
            {
                // Unlike the four rights above, this right is checked by operation number alone.
                return this.userToken.OperationAllowed(780);
            }
        }

        // No source gives the positions of these two operations: new positions, uniqueness only.
        private const int C_BATCH_EXPORT_OPERATION = 914601;
        private const int C_ALLOW_ORPHAN_OPERATION = 914602;

        /// <summary>Batch exports (quality reporting, clinical summaries) may be queued: an operation right.</summary>
        public bool BatchExport
        {
            get
            {
                // Each read asks the token again; nothing is cached, so a changed answer from the
                // token shows on the next read.
                return this.userToken.OperationAllowed(C_BATCH_EXPORT_OPERATION);
            }
        }

        /// <summary>Queue rows may be made orphans: an operation right.</summary>
        public bool AllowOrphan
        {
            get
            {
                return this.userToken.OperationAllowed(C_ALLOW_ORPHAN_OPERATION);
            }
        }
    }
}
