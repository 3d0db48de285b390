namespace GalraNo.GaldaRel.Interop
{
    /// <summary>
    /// Return code constants for the biz model interfaces
    /// </summary>
    public enum ReturnCodeConstants
    {
        /// <summary>
        /// Values are fixed explicitly and start at 1, so zero is not a defined code.
        /// </summary>
        mmReturnCodeSuccess = 1,
        mmReturnCodeFailure = 2,
        mmReturnCodeResume = 3,
        mmReturnCodeCancel = 4,
        mmReturnCodeKillAction = 5,
        mmReturnCodeSuccessWithAutoAdj = 6,
        mmReturnCodeFatal = 7,
        mmReturnCodeKillActionReloadSource = 8,
        mmReturnCodeSuccessWithAutoSlidingFee = 9
    }
}
