/*
 * Result codes carried by SuccessStatus. Success, as the first member, is the enum's default value
 * 0, which is why SuccessStatus starts from NotRun instead.
 */
namespace RosettaNetworkUpdate
{
    public enum Status
    {
        Success,
        EnvironmentRootNotFound,
        HTPathNotFound,
        HTPathNotWritable,
        HTPathNotDeleteable,
        BackUpPathNotWritable,
        BackUpPathNotDeleteable,
        BackUpPathNotCreatable,
        VCFFileNotFound,
        VCFFileNotWritable,
        ErrorCopyingFiles,
        ErrorBackingUp,
        ErrorRollingBack,
        NoDBConnection,
        ErrorWritingTriggers,
        NotRun
    }
}
