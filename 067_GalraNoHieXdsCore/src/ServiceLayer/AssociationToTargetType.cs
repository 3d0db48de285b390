namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public enum AssociationToTargetType
    {
        /// <summary>
        /// Replace is the zero value and so the default.
        /// </summary>
        Replace,
        Append,
        Transform,
        ReplaceTransform,
        SnapShot,
        HasMember,
        UpdateStatus
    }
}
