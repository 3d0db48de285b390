using GalraNo.Contract.Audit.Common;

namespace GalraNo.Audit.Client
{
    /// <summary>Changes of security items and their permissions.</summary>
    public class SecurityEvents : AuditEvents
    {
        internal SecurityEvents(AuditContext context)
            : base(context, "Security")
        {
        }

        public void SecurityItemChanged(int permissionPosition, SecurityItemType itemType, int itemId, string permissionDescription, params SecurityItem[] permissions)
        {
            Write("SecurityItemChanged", null, null, ToDataTrail(permissions), "Permission Position", permissionPosition, "Item Type", itemType, "Item Id", itemId, "Permission Description", permissionDescription);
        }

        /// <summary>Each permission as a data trail item: its type and whether it is now allowed.</summary>
        private static DataTrail[] ToDataTrail(SecurityItem[] permissions)
        {
            if (permissions == null)
                return null;
            var trail = new DataTrail[permissions.Length];
            for (int i = 0; i < permissions.Length; i++)
            {
                if (permissions[i] != null)
                    trail[i] = new DataTrail(null, permissions[i].PermissionType.ToString(), null, permissions[i].Allowed.ToString(), "Permission");
            }
            return trail;
        }
    }
}
