namespace GalraNo.Contract.Audit.Common
{
    /// <summary>The kind of permission a security item grants.</summary>
    public enum SecurityPermissionType
    {
        View,
        Add,
        Update,
        Delete,
        Print,
        Boolean
    }

    /// <summary>What a changed security item belongs to.</summary>
    public enum SecurityItemType
    {
        Group
    }

    /// <summary>One permission of a security item and whether it is now allowed.</summary>
    public class SecurityItem
    {
        public SecurityItem(SecurityPermissionType permissionType, bool allowed)
        {
            PermissionType = permissionType;
            Allowed = allowed;
        }

        public SecurityPermissionType PermissionType { get; set; }

        public bool Allowed { get; set; }
    }
}
