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
        UpdateStatus,

        // Values the gateway names that no source gives; only their uniqueness matters.
        Appends,
        Transforms,
        Replaces,
        Merge
    }
}
